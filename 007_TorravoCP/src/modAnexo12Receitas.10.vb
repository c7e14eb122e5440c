' Copies every record of glfDespesaSubfuncao into glfQUADRO_2 through subSetaValores, one row per
' record, placing the description and eight currency fields in fixed columns.
Option Strict Off
Option Explicit On


Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Partial Public Module modAnexo12Receitas

    Private Sub subGerarContainer_Quadro2()
        Try

            ' SaveIndex here is paired with LoadIndex after the loop, and MoveFirst makes the walk
            ' start at the first record.
            glfDespesaSubfuncao.SaveIndex()
            glfDespesaSubfuncao.MoveFirst()

            While Not glfDespesaSubfuncao.EOF

                ' The row is the record's nrLinha shifted by 24, so nrLinha 1 lands on row 25.
                Dim iLinha As Integer = glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger + 24

                ' Only the description, in column 0, passes True; columns 1, 2 and 9 are not
                ' written here.
                subSetaValores(glfQUADRO_2, 0, CShort(iLinha), glfDespesaSubfuncao.FieldByName("dsLinha").AsString, True)
                subSetaValores(glfQUADRO_2, 3, CShort(iLinha), glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 4, CShort(iLinha), glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 5, CShort(iLinha), glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 6, CShort(iLinha), glfDespesaSubfuncao.FieldByName("Percl").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 7, CShort(iLinha), glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 8, CShort(iLinha), glfDespesaSubfuncao.FieldByName("Percm").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 10, CShort(iLinha), glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency, False)
                subSetaValores(glfQUADRO_2, 11, CShort(iLinha), glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency, False)

                glfDespesaSubfuncao.MoveNext()

            End While

            glfDespesaSubfuncao.LoadIndex()

        Catch ex As Exception
            ' Any failure, such as a missing field or a row past the Short range in CShort, shows
            ' a critical message, and the remaining rows and LoadIndex are skipped.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
