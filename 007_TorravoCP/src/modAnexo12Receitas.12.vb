' Fills a report grid with the rows of a query result, one grid row per record. The result set's
' cursor is saved before the loop, rewound to the first record, walked to the end and then
' restored. Each record's description and monetary and percentage fields go to fixed columns of
' the grid through subSetaValores. Any exception is translated and shown in a message box instead
' of being raised.
Imports SULibrary

Partial Public Module modAnexo12Receitas

#Region "Anexo09"

#End Region
    Private Sub subGerarContainer_Quadro8()
        Try

            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.SaveIndex()
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveFirst()

            Do While Not glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.EOF
                ' The record's line number is shifted by 89 to pick the grid row, so nrLinha 1
                ' lands on row 90; a result above 32767 makes CShort throw, which the Catch
                ' handles.
                Dim Linha As Integer = glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("nrLinha").AsInteger + 89

                ' Only the description column passes True; columns 1, 2 and 9 are left untouched
                ' by this loop.
                subSetaValores(glfQUADRO_6, 0, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("dsLinha").AsString, True)
                subSetaValores(glfQUADRO_6, 3, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 4, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 5, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 6, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percl").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 7, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 8, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("Percm").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 10, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 11, CShort(Linha), glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("PercDespPaga").AsCurrency, False)

                ' Without this step EOF never becomes true and the loop never ends.
                glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.MoveNext()
            Loop


            ' Puts the cursor back where SaveIndex left it, so callers sharing this result set see
            ' no change.
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.LoadIndex()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub


End Module
