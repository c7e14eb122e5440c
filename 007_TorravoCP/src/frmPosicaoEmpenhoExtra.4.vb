' Prints the item rows of an empenho report from the snpItensEmpenho recordset. Each record yields
' one row with number, quantity, unit and unit price, and its description wraps onto extra lines.
' The form-level width locEspecificacao picks a narrow layout (below 46) or a wide one, which
' changes the header spacing and the price position. Two shared flags steer the loop:
' glbRelatorioCancelado stops it, and glbSaltouPagina makes it reprint the management unit line
' and the column header. Quantity and price text come from fugFormataCampo, chosen by the option
' shown in txtTipoOpcao.
Imports VBLibrary.VB6Conversao
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Walks the recordset from its current position with MoveNext only, so the caller must
    ''' position it on the first record before calling.
    ''' </summary>
    Private Sub ListaItensEmpenho()

        Dim intX As Short
        Dim locQtItem As String : locQtItem = ""
        Dim locVlItem As String : locVlItem = ""

        ' The threshold of 46 decides the layout here and in every later header reprint; the two
        ' headers differ only in the spacing before Preço Unitário.
        If locEspecificacao < 46 Then
            Call supImprimeLinha("              Item            Qtde  Unid  Especificação                                      Preço Unitário", "<N>")

        Else
            Call supImprimeLinha("              Item            Qtde  Unid  Especificação                                                               Preço Unitário", "<N>")

        End If

        Call supImprimeLinha("", "")

        With snpItensEmpenho
            Do While Not snpItensEmpenho.EOF

                ' Cancelling leaves the loop before MoveNext, so the recordset stays on the record
                ' that was about to be printed.
                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                ' When glbSaltouPagina is True, the management unit of the current record and the
                ' column header are printed again before the next row.
                If glbSaltouPagina Then

                    Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                    Call supMontaLinha(locLinha, funBuscaUG(snpItensEmpenho.Fields("cdUnidadeGestora").Value, False, ""), 50, "E", 19)
                    Call supImprimeLinha(locLinha, "")
                    Call supImprimeLinha(locLinha, "")

                    If locEspecificacao < 46 Then
                        Call supImprimeLinha("              Item            Qtde  Unid  Especificação                                      Preço Unitário", "<N>")

                    Else
                        Call supImprimeLinha("              Item            Qtde  Unid  Especificação                                                               Preço Unitário", "<N>")

                    End If

                    Call supImprimeLinha("", "")

                End If

                ' Only idItem 2 or 3 gets a label at position 7; rows with any other value print
                ' none.
                If snpItensEmpenho.Fields("idItem").Value = 2 Then

                    Call supMontaLinha(locLinha, "Anulação", 9, "E", 7)

                ElseIf snpItensEmpenho.Fields("idItem").Value = 3 Then

                    Call supMontaLinha(locLinha, "Est.Anul.", 9, "E", 7)

                End If

                ' Both restos options use the Empenho_Extra_e_Empenho_SubEmpenho_Restos form type,
                ' and their price is formatted with ValorDosItensDoEmpenho instead of
                ' ItemValorUnitario.
                If txtTipoOpcao.Text = "Posição Empenho Restos" Or txtTipoOpcao.Text = "Posição Subempenho Restos" Then

                    'Localizei o item é empenho extra ou subEmpenho Restos
                    locQtItem = fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_Extra_e_Empenho_SubEmpenho_Restos, enuCodigoCampoGerador.ItemQuantidade, snpItensEmpenho.Fields("qtItem").Value)
                    locVlItem = fugFormataCampo(CDbl(Val(mskcdUG.Text)), enuTipoDeFormulario.Empenho_Extra_e_Empenho_SubEmpenho_Restos, enuCodigoCampoGerador.ValorDosItensDoEmpenho, snpItensEmpenho.Fields("vlUnitarioItem").Value)

                Else
                    'Localizei o item é empenho ou subEmpenho
                    locQtItem = fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemQuantidade, snpItensEmpenho.Fields("qtItem").Value)
                    locVlItem = fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemValorUnitario, snpItensEmpenho.Fields("vlUnitarioItem").Value)

                End If

                ' intX is the start of the next description chunk and is reset for each record.
                intX = 0

                If locEspecificacao < 46 Then

                    ' A number, quantity or price that is zero or less leaves its column blank
                    ' instead of printing a value.
                    If snpItensEmpenho.Fields("nrItem").Value > 0 Then

                        Call supMontaLinha(locLinha, snpItensEmpenho.Fields("nrItem").Value, 3, "D", 16)

                    End If

                    If snpItensEmpenho.Fields("qtItem").Value > 0 Then

                        Call supMontaLinha(locLinha, locQtItem, 15, "D", 20)

                    End If

                    Call supMontaLinha(locLinha, snpItensEmpenho.Fields("unItem").Value, 3, "E", 38)

                    If snpItensEmpenho.Fields("vlUnitarioItem").Value > 0 Then

                        Call supMontaLinha(locLinha, locVlItem, 19, "D", 89)

                    End If

                    ' The first chunk of dsItem, locEspecificacao characters long, goes on the
                    ' same row as the item data.
                    Call supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, 1, locEspecificacao), locEspecificacao, "E", 43)
                    Call supImprimeLinha(locLinha, "")

                    ' Continuation lines run only when the description is not Null and is longer
                    ' than one chunk.
                    If Not IsNull(snpItensEmpenho.Fields("dsItem").Value) Then

                        If Len6(snpItensEmpenho.Fields("dsItem").Value) > locEspecificacao Then

                            intX = locEspecificacao

                            Do While intX <= Len6(snpItensEmpenho.Fields("dsItem").Value)

                                ' Skips past the first chunk on the first pass only. With width 40
                                ' and a 95-character text, the chunks start at 41 and 81, and the
                                ' chunk at 81 holds the last 15 characters; intX then reaches 121
                                ' and the loop ends.
                                If intX = locEspecificacao Then
                                    intX = intX + 1
                                End If

                                If Mid(snpItensEmpenho.Fields("dsItem").Value, intX, locEspecificacao) <> "" Then

                                    ' A page break in the middle of a long description also
                                    ' reprints the headers. This branch always uses the narrow
                                    ' header.
                                    If glbSaltouPagina Then
                                        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                                        Call supMontaLinha(locLinha, funBuscaUG(snpItensEmpenho.Fields("cdUnidadeGestora").Value, False, ""), 50, "E", 19)
                                        Call supImprimeLinha(locLinha, "")
                                        Call supImprimeLinha(locLinha, "")
                                        Call supImprimeLinha("              Item            Qtde  Unid  Especificação                                      Preço Unitário", "<N>")

                                        Call supImprimeLinha("", "")

                                    End If

                                    Call supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, intX, locEspecificacao), locEspecificacao, "E", 43)
                                    Call supImprimeLinha(locLinha, "")

                                End If

                                intX = intX + locEspecificacao
                            Loop

                        End If

                    End If

                Else

                    ' The wide layout puts the item number in 2 characters at position 17 instead
                    ' of 3 at 16. The price moves from position 89 to 114, 25 characters further
                    ' right.
                    If snpItensEmpenho.Fields("nrItem").Value > 0 Then

                        Call supMontaLinha(locLinha, snpItensEmpenho.Fields("nrItem").Value, 2, "D", 17)

                    End If

                    If snpItensEmpenho.Fields("qtItem").Value > 0 Then

                        Call supMontaLinha(locLinha, locQtItem, 15, "D", 20)

                    End If

                    Call supMontaLinha(locLinha, snpItensEmpenho.Fields("unItem").Value, 3, "E", 38)

                    If snpItensEmpenho.Fields("vlUnitarioItem").Value > 0 Then

                        Call supMontaLinha(locLinha, locVlItem, 19, "D", 114)

                    End If

                    Call supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, 1, locEspecificacao), locEspecificacao, "E", 43)
                    Call supImprimeLinha(locLinha, "")

                    ' Same chunking as the narrow branch: 1 to locEspecificacao, then
                    ' locEspecificacao + 1 onward, in steps of locEspecificacao.
                    If Len6(snpItensEmpenho.Fields("dsItem").Value) > locEspecificacao Then

                        intX = locEspecificacao

                        Do While intX <= Len6(snpItensEmpenho.Fields("dsItem").Value)

                            If intX = locEspecificacao Then
                                intX = intX + 1
                            End If

                            If Mid(snpItensEmpenho.Fields("dsItem").Value, intX, locEspecificacao) <> "" Then

                                ' Reprints the wide header, matching the layout of this branch.
                                If glbSaltouPagina Then

                                    Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                                    Call supMontaLinha(locLinha, funBuscaUG(snpItensEmpenho.Fields("cdUnidadeGestora").Value, False, ""), 50, "E", 19)
                                    Call supImprimeLinha(locLinha, "")
                                    Call supImprimeLinha(locLinha, "")
                                    Call supImprimeLinha("              Item            Qtde  Unid  Especificação                                                               Preço Unitário", "<N>")
                                    Call supImprimeLinha("", "")

                                End If

                                Call supMontaLinha(locLinha, Mid(snpItensEmpenho.Fields("dsItem").Value, intX, locEspecificacao), locEspecificacao, "E", 43)
                                Call supImprimeLinha(locLinha, "")

                            End If

                            intX = intX + locEspecificacao
                        Loop

                    End If

                End If

                ' Advances only after every line of the record, continuations included, has been
                ' printed.
                snpItensEmpenho.MoveNext()
            Loop
        End With

        ' Emits one more line after the loop ends, whether it stopped at EOF or on cancellation.
        Call supImprimeLinha(locLinha, "")

    End Sub
End Class
