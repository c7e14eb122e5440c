' Maps a numeric row type to one row of a revenue table. Each row gets a display label, three
' level values as strings and a SQL boolean fragment that filters cdNaturezaReceita through the
' database function dbo.funRetornaNivel, called with the code and a level number. All results go
' back through ByRef parameters, and the routine reads no module state and runs no query itself.
' Each Case clears the fragment and then fixes one to three levels of the code; in intra mode it
' repeats that test with the first level 7 or 8 and joins the two with OR. A few rows then
' subtract specific sub-items with AND NOT.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Module modAnexo12

#Region "ESPÍRITO SANTO"

    ''' <summary>
    ''' parTipoLinha picks the row, and only values 11 to 73 are handled. Any other value leaves all
    ''' five ByRef outputs exactly as the caller passed them, because the Select Case has no Case
    ''' Else. parNivel1 to parNivel3 mirror the levels the positive filter fixes, with "0" marking a
    ''' level left open: Case 12 returns 1, 1, 0 and tests only levels 1 and 2. parConsiderarIntra
    ''' defaults to False, so a call that omits it gets only the branch whose first level is 1 or 2.
    ''' </summary>
    Private Sub TCE_ES_subMontaPesquisaReceita(ByVal parTipoLinha As Short, ByRef parWhere As String, ByRef parLinha As String, ByRef parNivel1 As String, ByRef parNivel2 As String, ByRef parNivel3 As String, Optional ByVal parConsiderarIntra As Boolean = False)

        ' Rows fall into three bands: 11 to 50 fix level 1 at 1, 51 to 72 fix it at 2, and 73
        ' fixes it at 9. A row whose third level value is "0" has a filter that contains the
        ' filters of the rows after it with the same first two levels. One record can therefore
        ' satisfy the fragments of two or more rows; for example, a code at 1, 1, 2 matches Cases
        ' 11, 12 and 14.
        Select Case parTipoLinha
            ' The outermost current row tests only level 1, so every code whose first level is 1
            ' qualifies whatever its deeper levels are. parNivel2 and parNivel3 are "0" because
            ' neither level is constrained.
            Case 11
                parLinha = "RECEITAS CORRENTES (I)"
                parNivel1 = "1"
                parNivel2 = "0"
                parNivel3 = "0"

                ' Each Case sets parWhere to an empty string before appending. Without this, the
                ' chain of concatenations would extend whatever text the caller passed in, since
                ' parWhere is ByRef.
                parWhere = ""
                ' The closing parenthesis rides on this same piece, so with intra mode off the
                ' whole result is one parenthesized comparison: "
                ' (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1)  ".
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1)  "
                ' With intra mode on, the fragment becomes (level 1 = 1) OR (level 1 = 7), with no
                ' parentheses around the pair. SQL binds AND tighter than OR, so a caller that
                ' joins another condition to this text with AND must wrap it in its own
                ' parentheses. Otherwise the added condition attaches to only one of the two
                ' branches. The same holds for every row below except 53, 54, 72 and 73.
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & " ) "
                End If

            ' Fixes levels 1 and 2 at 1 and leaves level 3 open. Its filter therefore holds Cases
            ' 13, 14 and 15, plus any code under 1.1 whose third level is none of 1, 2 or 3.
            Case 12
                parLinha = "Receita Tributária"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "0"

                parWhere = ""
                ' A branch opens its parenthesis on the first level test and closes it with " ) "
                ' after the last. This keeps each branch's ANDs grouped, so the OR added in intra
                ' mode compares whole branches rather than single comparisons.
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & " ) "

                ' The intra branch repeats the level-2 test with level 1 changed from 1 to 7.
                ' parNivel1 still reports "1", so the returned level values describe only the
                ' first branch, never the intra one.
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & " ) "
                End If

            ' First row that fixes all three levels, here 1, 1, 1. With intra mode off, the
            ' fragment reads " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1 AND ...,2) = 1 AND
            ' ...,3) = 1 ) ". With intra mode on, "OR (...,1) = 7 AND ...,2) = 1 AND ...,3) = 1 )"
            ' is appended after it.
            Case 13
                parLinha = "Impostos"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "1"

                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Same shape as Case 13 with level 3 set to 2. In intra mode, a code whose levels come
            ' back 1, 1, 2 matches the first branch and one at 7, 1, 2 matches the second. A code
            ' at 1, 1, 1 fails both and belongs to Case 13 instead.
            Case 14
                parLinha = "Taxas"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "2"

                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If

            ' Level values 1, 1, 3. No Case in this routine fixes 1.1 with a third level above 3,
            ' so such codes show up only in Cases 11 and 12.
            Case 15
                parLinha = "Contribuição de Melhoria"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "3"

                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.2 and leaves level 3 open. Cases 17, 18 and 19 split it by third level 1, 2
            ' and 3.
            Case 16
                parLinha = "Receita de Contribuições"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "0"

                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 2, 1. The intra branch keeps levels 2 and 3 identical and swaps only
            ' the first level to 7, as every intra branch in the 11 to 50 band does.
            Case 17
                parLinha = "Contribuições Sociais"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "1"

                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 2, 2. Unlike the other Cases, parWhere is reset here without a blank
            ' line before it; the effect is the same.
            Case 18
                parLinha = "Contribuição de Intervenção no Domínio Econômico"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 2, 3, the last third-level value fixed under 1.2. A code at 1, 2, 4
            ' or higher satisfies only Cases 11 and 16.
            Case 19
                parLinha = "Contribuição de Iluminação Pública"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "3"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.3 and leaves level 3 open. Cases 21 to 27 fix third levels 1 to 6 and then
            ' 9, skipping 7 and 8. Codes at 1.3.7 or 1.3.8 therefore match this row but none of
            ' those seven.
            Case 20
                parLinha = "Receita Patrimonial"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 3, 1, the first of the seven rows that fix a third level under 1.3.
            Case 21
                parLinha = "Receitas Imobiliárias"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "1"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 3, 2. The tests are identical to Case 21 except for the third
            ' comparison, so changing a row's level means editing both branches and the parNivel3
            ' value together.
            Case 22
                parLinha = "Receitas de Valores Mobiliários"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 3, 3. In intra mode, a code at 7, 3, 3 qualifies through the second
            ' branch.
            Case 23
                parLinha = "Receita de Concessões e Permissões"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "3"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 3, 4.
            Case 24
                parLinha = "Compensações Financeiras"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "4"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 3, 5. The label string is long but only affects parLinha; the filter
            ' is the same three-level pattern as its neighbours.
            Case 25
                parLinha = "Receita Decorrente do Direito de Exploração de Bens Públicos em Áreas de Domínio Público"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "5"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 3, 6, the last consecutive third level under 1.3 before the jump to
            ' 9 in Case 27.
            Case 26
                parLinha = "Receita da Cessão de Direitos"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "6"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                    parWhere = parWhere & " ) "
                End If
            ' Third level 9 rather than 7, so the third-level values fixed under 1.3 are 1 to 6
            ' and 9, as Case 20 notes.
            Case 27
                parLinha = "Outras Receitas Patrimoniais"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "9"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.4 and leaves level 3 open. Cases 29, 30 and 31 fix third levels 1, 2 and 9.
            Case 28
                parLinha = "Receita Agropecuária"
                parNivel1 = "1"
                parNivel2 = "4"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & " ) "
                End If

            ' Level values 1, 4, 1.
            Case 29
                parLinha = "Receita da Produção Vegetal"
                parNivel1 = "1"
                parNivel2 = "4"
                parNivel3 = "1"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 4, 2. A code at 1, 4, 3 matches neither this row nor Case 31, only
            ' Cases 11 and 28.
            Case 30
                parLinha = "Receita da Produção Animal e Derivados"
                parNivel1 = "1"
                parNivel2 = "4"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 4, 9.
            Case 31
                parLinha = "Outras Receitas Agropecuárias"
                parNivel1 = "1"
                parNivel2 = "4"
                parNivel3 = "9"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.5 and leaves level 3 open. Cases 33 to 36 fix third levels 1, 2, 3 and 9.
            Case 32
                parLinha = "Receita Industrial"
                parNivel1 = "1"
                parNivel2 = "5"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 5, 1.
            Case 33
                parLinha = "Receita da Indústria Extrativa Mineral"
                parNivel1 = "1"
                parNivel2 = "5"
                parNivel3 = "1"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 5, 2.
            Case 34
                parLinha = "Receita da Indústria de Transformação"
                parNivel1 = "1"
                parNivel2 = "5"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 5, 3.
            Case 35
                parLinha = "Receita da Indústria de Construção"
                parNivel1 = "1"
                parNivel2 = "5"
                parNivel3 = "3"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 5, 9.
            Case 36
                parLinha = "Outras Receitas Industriais"
                parNivel1 = "1"
                parNivel2 = "5"
                parNivel3 = "9"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.6 with level 3 open. No row in this routine fixes a third level under 1.6,
            ' so its filter overlaps no row but Case 11.
            Case 37
                parLinha = "Receita de Serviços"
                parNivel1 = "1"
                parNivel2 = "6"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 6  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 6  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.7 and leaves level 3 open. Cases 39 to 44 fix third levels 2 through 7, none
            ' fixes 1, so a code at 1, 7, 1 matches only here and in Case 11.
            Case 38
                parLinha = "Transferências Correntes"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 7, 2. Case 60 returns the same label with level values 2, 4, 2, so
            ' callers telling rows apart must use the row number or levels, not parLinha.
            Case 39
                parLinha = "Transferências Intergovernamentais"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 7, 3. Case 61 shares this label with level values 2, 4, 3.
            Case 40
                parLinha = "Transferências de Instituições Privadas"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "3"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 7, 4. Case 62 shares this label with level values 2, 4, 4.
            Case 41
                parLinha = "Transferências do Exterior"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "4"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 7, 5. Case 63 shares this label with level values 2, 4, 5.
            Case 42
                parLinha = "Transferências de Pessoas"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "5"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 7, 6. Case 65 returns the same label with third level 7 rather than
            ' 6, so equal labels do not mean equal third levels across the two bands.
            Case 43
                parLinha = "Transferências de Convênios"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "6"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 7, 7. Case 66 returns the same label with level values 2, 4, 8.
            Case 44
                parLinha = "Transferências para o Combate à Fome"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "7"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 1.9 and leaves level 3 open. Cases 46 to 50 fix third levels 1, 2, 3, 4 and 9.
            ' The first branch here closes with two trailing spaces instead of one, which does not
            ' change the SQL.
            Case 45
                parLinha = "Outras Receitas Correntes"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & " )  "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 9, 1.
            Case 46
                parLinha = "Multas e Juros de Mora"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "1"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 9, 2.
            Case 47
                parLinha = "Indenizações e Restituições"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 9, 3. parLinha is returned exactly as written on the next line.
            Case 48
                parLinha = "Receita da Dívida Ativ"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "3"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 9, 4.
            Case 49
                parLinha = "RPPS"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "4"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 1, 9, 9, the last row of the first-level-1 band.
            Case 50
                parLinha = "Receitas Correntes Diversas"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "9"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                    parWhere = parWhere & " ) "
                End If
            ' Outermost capital row: mirrors Case 11 with level 1 fixed at 2. In intra mode the
            ' second branch uses level 1 = 8, which every intra branch in the 51 to 72 band uses
            ' in place of 7.
            Case 51
                parLinha = "RECEITAS DE CAPITAL (II)"
                parNivel1 = "2"
                parNivel2 = "0"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 2.1 and leaves level 3 open, with no exclusions. Codes that Cases 53 and 54
            ' remove with AND NOT still match this row, so it is not the sum of those two.
            Case 52
                parLinha = "Operações de Crédito"
                parNivel1 = "2"
                parNivel2 = "1"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Adds tests on levels 4 and 5, as Case 54 does. The result has the form ( A [OR
            ' A-intra] ) AND NOT ( E1 OR E2 OR E3 OR E4 ). A fixes levels 2, 1, 1, and the four E
            ' terms drop the level 4/5 pairs 1/1 and 4/6 under both first-level values 2 and 8.
            Case 53
                parLinha = "Operações de Crédito Internas"
                parNivel1 = "2"
                parNivel2 = "1"
                parNivel3 = "1"
                parWhere = ""
                ' This extra opening parenthesis wraps both branches, so the AND NOT below applies
                ' to their OR as a whole. Without it, intra mode would produce A OR (A-intra AND
                ' NOT ...), and records matching the first branch would skip the exclusions.
                parWhere = parWhere & " ( "
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                ' The intra branch goes inside the wrapper, so both first-level values 2 and 8 are
                ' filtered by the same exclusion list.
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
                ' Closes the wrapper opened before the first branch. It is appended whether or not
                ' intra mode added a second branch, so the parentheses balance either way.
                parWhere = parWhere & " ) "
                ' The exclusion list is appended regardless of parConsiderarIntra. With intra mode
                ' off, the terms for first level 8 can never match a record the positive filter
                ' kept, so they remove nothing further.
                parWhere = parWhere & " AND NOT ( "
                ' Example: a code whose first five levels come back 2, 1, 1, 1, 1 passes the
                ' positive test 2, 1, 1 but matches this first term. Case 53 drops it, while Cases
                ' 51 and 52 still count it.
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere = parWhere & "          ) OR "
                ' Second excluded pair: level 4 = 4 with level 5 = 6. A code at 2, 1, 1, 4, 5
                ' differs only in level 5 and stays in the row.
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 4  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 6  "
                parWhere = parWhere & "          ) OR "
                ' The last two terms repeat the first two with level 1 = 8, so intra-mode records
                ' of the same sub-items are removed too.
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 4  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 6  "
                parWhere = parWhere & "          ) "
                parWhere = parWhere & "         ) "
            ' Same wrapped pattern as Case 53 with positive levels 2, 1, 2. The excluded level 4/5
            ' pairs are 2/1 and 3/7, each listed again with level 1 = 8.
            Case 54
                parLinha = "Operações de Crédito Externas"
                parNivel1 = "2"
                parNivel2 = "1"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " ( "
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
                ' Closes the wrapper around one or two branches, as in Case 53, before the
                ' exclusion group starts.
                parWhere = parWhere & " ) "
                ' Example: a code at 2, 1, 2, 3, 7 matches the second term and is dropped. One at
                ' 2, 1, 2, 3, 1 differs only in level 5, matches no term and stays.
                parWhere = parWhere & " AND NOT ( "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 3  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 7  "
                parWhere = parWhere & "          ) OR "
                ' The terms for first level 8 mirror the two above and only remove records when
                ' intra mode let them through the positive filter.
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 3  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 7  "
                parWhere = parWhere & "          ) "
                parWhere = parWhere & "         ) "
            ' Fixes 2.2 and leaves level 3 open. Cases 56 and 57 fix third levels 1 and 2, and no
            ' exclusions apply.
            Case 55
                parLinha = "Alienação de Bens"
                parNivel1 = "2"
                parNivel2 = "2"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 2, 1. The intra branch uses level 1 = 8.
            Case 56
                parLinha = "Alienação de Bens Móveis"
                parNivel1 = "2"
                parNivel2 = "2"
                parNivel3 = "1"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 2, 2. A code at 2, 2, 3 would match only Cases 51 and 55.
            Case 57
                parLinha = "Alienação de Bens Imóveis"
                parNivel1 = "2"
                parNivel2 = "2"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 2.3 and leaves level 3 open. No row here fixes a third level under 2.3, so it
            ' overlaps no row but Case 51.
            Case 58
                parLinha = "Amortizações de Empréstimos"
                parNivel1 = "2"
                parNivel2 = "3"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Fixes 2.4 and leaves level 3 open. Cases 60 to 66 fix third levels 2 through 8, none
            ' fixes 1, so a code at 2, 4, 1 matches only here and in Case 51.
            Case 59
                parLinha = "Transferências de Capital"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 2. The filter is the same as Case 39's, with levels 1 and 2 moved
            ' from 1, 7 to 2, 4 and intra level 1 from 7 to 8.
            Case 60
                parLinha = "Transferências Intergovernamentais"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 3.
            Case 61
                parLinha = "Transferências de Instituições Privadas"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "3"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 4.
            Case 62
                parLinha = "Transferências do Exterior"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "4"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 5.
            Case 63
                parLinha = "Transferências de Pessoas"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "5"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 6. No row in the first-level-1 band returns this label, while
            ' third level 6 under 1.7 belongs to Case 43, which has a different label.
            Case 64
                parLinha = "Transferências de Outras Instit. Públicas"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "6"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 7, one third level higher than the same-labelled Case 43 in the
            ' current band.
            Case 65
                parLinha = "Transferências de Convênios"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "7"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 4, 8, the highest third level fixed under 2.4.
            Case 66
                parLinha = "Transferências para o Combate à Fome"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "8"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                    parWhere = parWhere & " ) "
                End If
            ' Covers all of 2.5 with no exclusions. Case 72 returns the same label and level
            ' values 2, 5, 0 but a narrower filter, so the row number alone decides which filter a
            ' caller gets.
            Case 67
                parLinha = "Outras Receitas de Capital"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "0"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 5, 2, one of the four groups Case 72 subtracts.
            Case 68
                parLinha = "Integralização do Capital Social"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "2"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 5, 5, also subtracted by Case 72.
            Case 69
                parLinha = "Dív. Ativa Prov. da Amortiz. Emp. e Financiamento"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "5"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 5, 7, also subtracted by Case 72.
            Case 70
                parLinha = "Receita Auferida por Detentores de Títulos do Tesouro Nacional Resgatados"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "7"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                    parWhere = parWhere & " ) "
                End If
            ' Level values 2, 5, 8, the last group Case 72 subtracts.
            Case 71
                parLinha = "Receitas de Alienação de Certificados de Potencial Adicional de Construção - CEPAC"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "8"
                parWhere = ""
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                    parWhere = parWhere & " ) "
                End If
            ' Residual of 2.5: the wrapped positive filter for 2.5 minus third levels 2, 5, 7 and
            ' 8, which match the filters of Cases 68 to 71. With the same intra setting, Cases 68
            ' to 72 together cover the same records as Case 67, and no record matches two of them.
            Case 72
                parLinha = "Outras Receitas de Capital"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "0"
                parWhere = ""
                ' Outer parenthesis around both branches, needed for the same reason as in Case
                ' 53: the AND NOT must apply to the intra branch as well as the first.
                parWhere = parWhere & " ( "
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & " ) "
                If parConsiderarIntra = True Then
                    parWhere = parWhere & "  OR "
                    parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere = parWhere & " ) "
                End If
                ' Closes the wrapper before the exclusion group. It is appended whether or not the
                ' intra branch was added.
                parWhere = parWhere & " ) "
                ' Unlike Cases 53 and 54, the exclusions stop at level 3, removing whole
                ' third-level groups rather than single level-5 items. Each group appears twice,
                ' with level 1 = 2 and with level 1 = 8.
                parWhere = parWhere & " AND NOT ("
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere = parWhere & "          ) OR "
                ' Example: a code at 2, 5, 5 is removed by this term and reported under Case 69
                ' instead. One at 2, 5, 1 matches none of the eight terms and stays in this row.
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere = parWhere & "          )  "
                parWhere = parWhere & "           OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere = parWhere & "          ) OR "
                parWhere = parWhere & "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere = parWhere & "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere = parWhere & "          ) "
                ' The final close has no trailing space, unlike the other rows. Any text a caller
                ' appends directly after it must begin with its own space.
                parWhere = parWhere & "         )"
            ' Fixes all three levels at 9 and has no intra block, so parConsiderarIntra has no
            ' effect and the fragment is identical either way.
            Case 73
                parLinha = "RECURSOS ARRECADADOS EM EXERCÍCIOS ANTERIORES (III)"
                parNivel1 = "9"
                parNivel2 = "9"
                parNivel3 = "9"
                parWhere = ""
                ' A single parenthesized group with no OR. Unlike most rows, it can be joined to
                ' other conditions with AND without extra wrapping.
                parWhere = parWhere & " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere = parWhere & "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere = parWhere & " ) "
        End Select

    End Sub

#End Region

End Module
