' Translates stored item codes into positions in selection lists, and checks whether a month is
' blocked for posting in one or all management units. The index function picks one of three
' code-to-position tables: one for the field cdTipoEncerramento, one for SC without PCASP, and one
' for every other case. The block check builds a query on MovimentoBloqueado and passes it to
' supExisteSQL against the movement database.
Imports SULibrary
Imports Torravo.CP.An
Imports Torravo.Componentes
Imports System.Data.OleDb

Public Module modEncerramento

    Public Function fugRetornaIndiceValor(parItem As Integer, parNomeCampo As String) As Short

        ' Codes missing from the chosen table fall through with 0.
        fugRetornaIndiceValor = 0

        ' This field is checked before the state setting, so it uses its own table in every state.
        If parNomeCampo = "cdTipoEncerramento" Then
            Select Case parItem
                Case 3
                    fugRetornaIndiceValor = 1
                Case 2 ' 913 - mudei pq combo de tipo de encerramento agora eh saneamento, ingles reverso, cpnt e cit
                    fugRetornaIndiceValor = 2
                Case 4
                    fugRetornaIndiceValor = 3
            End Select
            Exit Function
        End If

        ' Here codes 8 and 9 come right after 0, at positions 2 and 3, and codes 1 to 7 take
        ' positions 4 to 10.
        If glbUFPrefeitura = "SC" And Not glbUsaPCASP Then
            Select Case parItem
                Case 0
                    fugRetornaIndiceValor = 1
                Case 8
                    fugRetornaIndiceValor = 2
                Case 9
                    fugRetornaIndiceValor = 3
                Case 1
                    fugRetornaIndiceValor = 4
                Case 2
                    fugRetornaIndiceValor = 5
                Case 3
                    fugRetornaIndiceValor = 6
                Case 4
                    fugRetornaIndiceValor = 7
                Case 5
                    fugRetornaIndiceValor = 8
                Case 6
                    fugRetornaIndiceValor = 9
                Case 7
                    fugRetornaIndiceValor = 10
            End Select
            Exit Function
        End If

        ' In the default table, 0, 11, 12 and 13 come first, so code 3 lands at position 9 and
        ' code 10 at position 14.
        Select Case parItem
            Case 0
                fugRetornaIndiceValor = 1
            Case 11
                fugRetornaIndiceValor = 2
            Case 12
                fugRetornaIndiceValor = 3
            Case 13
                fugRetornaIndiceValor = 4
            Case 1
                fugRetornaIndiceValor = 5
            Case 2
                fugRetornaIndiceValor = 6
            Case 5
                fugRetornaIndiceValor = 7
            Case 6
                fugRetornaIndiceValor = 8
            Case 3
                fugRetornaIndiceValor = 9
            Case 4
                fugRetornaIndiceValor = 10
            Case 7
                fugRetornaIndiceValor = 11
            Case 8
                fugRetornaIndiceValor = 12
            Case 9
                fugRetornaIndiceValor = 13
            Case 10
                fugRetornaIndiceValor = 14
        End Select

    End Function

    Public Function fugVerificaMesUgBloqueado(parCdUG As Short, parMes As Short) As Boolean
        Dim vListaSQL As String = ""

        vListaSQL = " SELECT 1 FROM MovimentoBloqueado"
        vListaSQL = vListaSQL & " INNER JOIN UnidadeGestora UG ON (UG.cdUnidadeGestora = MovimentoBloqueado.cdUnidadeGestora)"
        vListaSQL = vListaSQL & " WHERE dtMesMovimento = " & parMes
        vListaSQL = vListaSQL & "   AND idMesBloqueado = 1"
        ' Units numbered 8000 and above never count as blocked.
        vListaSQL = vListaSQL & "   AND UG.cdUnidadeGestora < 8000"

        ' When the unit is 9999, no unit filter is added, so a block in any unit counts.
        If parCdUG <> "9999" Then
            vListaSQL = vListaSQL & " AND UG.cdUnidadeGestora = " & parCdUG
        End If

        ' For institution type 1, only units with idFormaContabilizacao 1 are considered.
        If glbTipoInstituicao = 1 Then
            vListaSQL = vListaSQL & " AND UG.idFormaContabilizacao = 1"
        End If

        fugVerificaMesUgBloqueado = supExisteSQL(vListaSQL, 512, glbDatabaseMvtoODBC)

    End Function

End Module
