' Resolves a value for the current revenue line, either a number in locvlCampo or a description in
' locDsConstante, depending on the generator field code in the current snpConfiguracaoFormulario
' row. The cursors snpMovimento, snpReceita and snpConfiguracaoFormulario, and the two outputs,
' are module-level state, so the cursors must already be positioned when MontaReceita runs. Some
' codes take a level straight from the revenue's nature code. The others build a query from
' subComandoSQLPrincipal, append one filter per nature level, and read the description of the
' matching nature as it stood in the current fiscal year.
Imports System.Data.Odbc
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports System
Imports SULibrary
Partial Public Module modImpNota
    
    ''' <summary>
    ''' Returns True when there is nothing to resolve or resolution finished. Returns False when the
    ''' query cannot be opened or an exception is raised. A generator code that matches no branch
    ''' sets no output and still returns True.
    ''' </summary>
    Private Function MontaReceita() As Boolean
        Dim locSQL As String = ""
        ' Short-lived cursor for the description lookups. Each query branch opens it and closes it
        ' itself.
        Dim snpJaneiro As DAORecordset
        ' Loop counter over the eight nature levels, also passed as the second argument in the
        ' code-182 branch.
        Dim locCampo As Short
        Try
            ' A revenue code of 0 means the movement carries no revenue, so the function succeeds
            ' without touching the outputs.
            If snpMovimento.Item("cdReceita").Value = 0 Then
                MontaReceita = True
                GoTo Saida
            Else
                ' Pre-set to False so that a failed query (GoTo Saida) or a caught exception
                ' returns failure.
                MontaReceita = False
            End If

            ' Codes 184 to 190 take the single nature level numbered (code − 183), and 198 takes
            ' level 8. Codes 191 to 197 look up the description of the nature that keeps levels 1
            ' to (code − 190) and has zeros below them. Codes 183 and 199 match all eight levels
            ' exactly.
            If snpConfiguracaoFormulario!cdCampoGerador.Value = 181 Then
                locvlCampo = snpMovimento.Item("cdReceita").Value

            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 182 Then
                locvlCampo = supTiraMascara(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 184 Then
                ' For example, code 184 yields level 1 of the revenue's nature code, and code 190
                ' yields level 7.
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 1)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 185 Then
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 2)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 186 Then
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 3)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 187 Then
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 4)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 188 Then
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 5)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 189 Then
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 6)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 190 Then
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 7)
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 191 Then
                ' The base query must be built first, because subComandoSQLPrincipal overwrites
                ' locSQL. The level filters below are appended after its trailing WHERE 1=1.
                subComandoSQLPrincipal(locSQL)

                ' All eight levels are always filtered, so the shallower natures are told apart by
                ' zeros in the unused levels.
                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "
                    ' Code 191 keeps only level 1, so for a nature whose level 1 is 4 the filter
                    ' reads level 1 = 4 and levels 2 to 8 = 0.
                    If locCampo = 1 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                ' On failure snpReceita is closed before leaving, and the function returns False.
                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                ' When no nature matches, locDsConstante is left holding whatever value it had
                ' before.
                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 192 Then
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "
                    If locCampo <= 2 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 193 Then
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "

                    ' Code 193 keeps levels 1 to 3 of the revenue's nature and requires levels 4
                    ' to 8 to be 0.
                    If locCampo <= 3 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 194 Then
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "

                    If locCampo <= 4 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 195 Then
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "

                    ' Code 195 keeps levels 1 to 5 and requires levels 6 and 7 and 8 to be 0.
                    If locCampo <= 5 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 196 Then
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "

                    If locCampo <= 6 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()

            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 197 Then
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "

                    ' Code 197 keeps levels 1 to 7, so only level 8 is forced to 0.
                    If locCampo <= 7 Then
                        locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                    Else
                        locSQL = locSQL & "0"
                    End If
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 198 Then
                ' Level 8 is the deepest level that the query branches filter on.
                locvlCampo = funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, 8)

            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 183 Or snpConfiguracaoFormulario!cdCampoGerador.Value = 199 Then
                ' Unlike the prefix branches, these codes compare every level with the revenue's
                ' own nature, so the lookup returns the revenue's own description.
                subComandoSQLPrincipal(locSQL)

                For locCampo = 1 To 8
                    locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(PPANaturezaReceita.cdNaturezaReceita, " & CInt(locCampo) & ") = "
                    locSQL = locSQL & funRetornaNivel(snpReceita.Item("cdNaturezaReceita").Value, locCampo)
                Next

                If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpJaneiro) Then
                    snpReceita.Close()
                    GoTo Saida
                End If

                If Not snpJaneiro.EOF Then
                    locDsConstante = snpJaneiro.Item("dsCatEconomica").Value
                End If

                snpJaneiro.Close()
            End If

            ' Reached only after the chosen branch finished without jumping to Saida.
            MontaReceita = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

' Shared exit for the early GoTo jumps and for the normal path.
Saida:
        Return MontaReceita
    End Function
    ''' <summary>
    ''' Builds, in parSQL, a query returning one description column named dsCatEconomica from the
    ''' natures in the database whose name is glbPrefixoPPA followed by PPA. Any value parSQL held
    ''' on entry is discarded.
    ''' </summary>
    Private Sub subComandoSQLPrincipal(ByRef parSQL As String)
        parSQL = "SELECT TOP 1 tbNaturezaReceitaOcorrencia.dsNaturezaReceita as dsCatEconomica FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita as PPANaturezaReceita "
        parSQL = parSQL & "INNER JOIN ( "
        parSQL = parSQL & "            SELECT PPANaturezaReceitaOcorrencia.* "
        parSQL = parSQL & "            FROM ("
        ' For each nature, this takes the latest change date whose year is not after glbExercicio,
        ' so later changes are ignored.
        parSQL = parSQL & "                  SELECT tbSelecao.idNaturezaReceita, MAX(tbSelecao.dtAlteracao) as dtAlteracao "
        parSQL = parSQL & "                  FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia AS tbSelecao "
        parSQL = parSQL & "                  WHERE Year(tbSelecao.dtAlteracao) <= " & glbExercicio
        parSQL = parSQL & "                  GROUP BY tbSelecao.idNaturezaReceita "
        parSQL = parSQL & "            ) OcorrenciasExercicioAtual "
        ' Joins the full occurrence row back on both id and date, so only the occurrence in force
        ' for the fiscal year is exposed.
        parSQL = parSQL & "            INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia AS PPANaturezaReceitaOcorrencia ON "
        parSQL = parSQL & "            PPANaturezaReceitaOcorrencia.idNaturezaReceita = OcorrenciasExercicioAtual.idNaturezaReceita "
        parSQL = parSQL & "            AND PPANaturezaReceitaOcorrencia.dtAlteracao = OcorrenciasExercicioAtual.dtAlteracao "
        ' Each nature is paired with its in-force occurrence. A nature with no occurrence up to
        ' glbExercicio drops out of the inner join.
        parSQL = parSQL & ") as tbNaturezaReceitaOcorrencia ON tbNaturezaReceitaOcorrencia.idNaturezaReceita = PPANaturezaReceita.idNaturezaReceita "
        ' A neutral condition, so callers can append every filter as " AND ..." without
        ' special-casing the first one.
        parSQL = parSQL & " WHERE 1=1 "
    End Sub

End Module
