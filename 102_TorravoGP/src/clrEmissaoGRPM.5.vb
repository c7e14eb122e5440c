' Closes levels in a report with nested totals, using a stack of level accumulators indexed by
' locIndNivel, and prints each level's totals when it closes.
Imports VBLibrary

Partial Public Class clrEmissaoGRPM
    Inherits SULibrary.SUControlador


#Region "Quebra de Nível"

    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        ' A deeper level opens a new accumulator above the current one, starting at zero.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1I
            Call Inicializar_Array_De_Niveis(locIndNivel, 0I)

        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' At the same level, a change of cdLotacao adds this level's totals into its parent,
            ' prints them and restarts the entry.
            If (locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value) Then
                locTabNiveis(locIndNivel - 1I).ValAtu = locTabNiveis(locIndNivel - 1I).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1I).reglidos = locTabNiveis(locIndNivel - 1I).reglidos + locTabNiveis(locIndNivel).reglidos

                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0I)
            End If

        Else
            Dim iNivel As Short

            ' A shallower level closes each entry from the top down to NivelLido, adding each into
            ' its parent before printing.
            For iNivel = locIndNivel To NivelLido Step -1I
                If iNivel > 0I Then
                    locTabNiveis(iNivel - 1I).ValAtu = locTabNiveis(iNivel - 1I).ValAtu + locTabNiveis(iNivel).ValAtu
                    locTabNiveis(iNivel - 1I).reglidos = locTabNiveis(iNivel - 1I).reglidos + locTabNiveis(iNivel).reglidos
                End If

                Call Imprimir_Totais_Por_Nivel(iNivel)
                If iNivel > NivelLido Then
                    Call Inicializar_Array_De_Niveis(iNivel, -1I)
                Else
                    Call Inicializar_Array_De_Niveis(iNivel, 0I)
                End If
            Next iNivel

            ' The loop leaves iNivel at NivelLido minus one, so with locIndNivel 3 and NivelLido 1
            ' the index becomes 1.
            locIndNivel = If(iNivel >= 0I, iNivel + 1I, 0I)
        End If

    End Sub

#End Region

End Class
