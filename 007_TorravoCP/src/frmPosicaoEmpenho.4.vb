' Prints the item lines of a commitment on the report through the SUPRINT line helpers, reading
' each row from the snpItensEmpenho recordset until it ends or the report is cancelled. The width
' of the description column, held in locnrEspecificacao, picks a narrow or a wide layout. The
' form's shared line buffer locLinha is filled with supMontaLinha and emitted with
' supImprimeLinha. Whenever glbSaltouPagina shows that a page break happened, the management unit
' line and the column header are printed again before the next line.
Imports SULibrary.modSUPRINT

Partial Public Class frmPosicaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Expects snpItensEmpenho to be open and positioned on its first row; the recordset is left at
    ''' EOF, or on the current row if the report was cancelled.
    ''' </summary>
    Private Sub ListaItensEmpenho()
        Dim lin As Short
        Dim locTexto As String

        ' Below 46 the narrow header is used; from 46 up the wide header is used, with the price
        ' heading moved further right to match the longer description.
        If locnrEspecificacao < 46 Then
            locTexto = "              Item            Qtde  Unid  Especificação                                      Preço Unitário"
            Call supImprimeLinha(locTexto, "<N>")
        Else
            locTexto = "              Item            Qtde  Unid  Especificação                                                               Preço Unitário"
            Call supImprimeLinha(locTexto, "<N>")
        End If
        locTexto = ""
        Call supImprimeLinha(locTexto, "")
        ' Stops early when glbRelatorioCancelado is set, leaving the remaining items unprinted.
        Do While Not snpItensEmpenho.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            'Se saltou a página, imprime cabeçalho
            If glbSaltouPagina <> 0 Then

                ' Rebuilds the management unit line followed by a blank line, the same block that
                ' is printed above the column header.
                Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")

                If locnrEspecificacao < 46 Then
                    locTexto = "              Item            Qtde  Unid  Especificação                                      Preço Unitário"
                    Call supImprimeLinha(locTexto, "<N>")
                Else
                    locTexto = "              Item            Qtde  Unid  Especificação                                                               Preço Unitário"
                    Call supImprimeLinha(locTexto, "<N>")
                End If
                locTexto = ""
                Call supImprimeLinha(locTexto, "")
            End If

            ' Only idItem 2 and 3 get a label at column 9; other values leave that area empty.
            If snpItensEmpenho("idItem").Value = 2 Then
                Call supMontaLinha(locLinha, "Anulação", 9, "E", 9)
            ElseIf snpItensEmpenho("idItem").Value = 3 Then
                Call supMontaLinha(locLinha, "Est.Anul.", 9, "E", 9)
            End If

            lin = 0
            If locnrEspecificacao < 46 Then
                ' Number, quantity and unit price are placed only when positive, so a zero leaves
                ' its column blank instead of printing 0.
                If snpItensEmpenho("nrItem").Value > 0 Then Call supMontaLinha(locLinha, snpItensEmpenho("nrItem").Value, 4, "D", 16)
                If snpItensEmpenho("qtItem").Value > 0 Then Call supMontaLinha(locLinha, fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemQuantidade, snpItensEmpenho("qtItem").Value), 15, "D", 20)
                Call supMontaLinha(locLinha, snpItensEmpenho("unItem").Value, 3, "E", 38)
                ' Narrow layout puts the unit price at column 89.
                If snpItensEmpenho("vlUnitarioItem").Value > 0 Then Call supMontaLinha(locLinha, fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemValorUnitario, snpItensEmpenho("vlUnitarioItem").Value), 19, "D", 89)
                ' The first locnrEspecificacao characters of the description share the line with
                ' the item data.
                Call supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 43)
                Call supImprimeLinha(locLinha, "")
                If VBLibrary.VB6Methods.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then
                    ' Step 0 leaves lin unchanged at each pass, so the body advances it by hand.
                    ' With a width of 40 and a 100-character description, the chunks start at 41
                    ' and then 81 (a 20-character remainder), and the loop ends at 121.
                    For lin = locnrEspecificacao To VBLibrary.VB6Methods.Len6(snpItensEmpenho("dsItem").Value) Step 0
                        ' Only the first pass moves from 40 to 41, because chunk 1 to 40 was
                        ' already printed.
                        If lin = locnrEspecificacao Then lin = lin + 1
                        ' Skips an empty chunk so that no blank continuation line is printed.
                        If Mid(snpItensEmpenho("dsItem").Value, lin, locnrEspecificacao) <> "" Then
                            ' A break between continuation lines reprints the header, here always
                            ' the narrow one.
                            If glbSaltouPagina <> 0 Then
                                Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                                Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                                Call supImprimeLinha(locLinha, "")
                                Call supImprimeLinha(locLinha, "")

                                locTexto = "              Item            Qtde  Unid  Especificação                                      Preço Unitário"
                                Call supImprimeLinha(locTexto, "<N>")
                                locTexto = ""
                                Call supImprimeLinha(locTexto, "")
                            End If
                            Call supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, lin, locnrEspecificacao), locnrEspecificacao, "E", 43)
                            Call supImprimeLinha(locLinha, "")
                        End If
                        ' Moves to the start of the next chunk; once this passes the description
                        ' length, the loop ends.
                        lin = lin + locnrEspecificacao
                    Next
                End If
            Else
                ' Same steps as the narrow layout, except that the price is placed at column 114,
                ' 25 columns right of 89, to sit under the wide header.
                If snpItensEmpenho("nrItem").Value > 0 Then Call supMontaLinha(locLinha, snpItensEmpenho("nrItem").Value, 4, "D", 16)
                If snpItensEmpenho("qtItem").Value > 0 Then Call supMontaLinha(locLinha, fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemQuantidade, snpItensEmpenho("qtItem").Value), 15, "D", 20)
                Call supMontaLinha(locLinha, snpItensEmpenho("unItem").Value, 3, "E", 38)
                If snpItensEmpenho("vlUnitarioItem").Value > 0 Then Call supMontaLinha(locLinha, fugFormataCampo(Val(mskcdUG.Text), enuTipoDeFormulario.Empenho_SubEmpenho, enuCodigoCampoGerador.ItemValorUnitario, snpItensEmpenho("vlUnitarioItem").Value), 19, "D", 114)
                Call supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 43)
                Call supImprimeLinha(locLinha, "")
                If VBLibrary.VB6Methods.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then
                    For lin = locnrEspecificacao To VBLibrary.VB6Methods.Len6(snpItensEmpenho("dsItem").Value) Step 0
                        If lin = locnrEspecificacao Then lin = lin + 1
                        If Mid(snpItensEmpenho("dsItem").Value, lin, locnrEspecificacao) <> "" Then
                            ' A break inside the wide layout reprints the wide header.
                            If glbSaltouPagina <> 0 Then
                                Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                                Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                                Call supImprimeLinha(locLinha, "")
                                Call supImprimeLinha(locLinha, "")

                                locTexto = "              Item            Qtde  Unid  Especificação                                                               Preço Unitário"
                                Call supImprimeLinha(locTexto, "<N>")
                                locTexto = ""
                                Call supImprimeLinha(locTexto, "")
                            End If
                            Call supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, lin, locnrEspecificacao), locnrEspecificacao, "E", 43)
                            Call supImprimeLinha(locLinha, "")
                        End If
                        lin = lin + locnrEspecificacao
                    Next
                End If
            End If

            ' Without this advance, EOF would never be reached and the loop would repeat the same
            ' item.
            snpItensEmpenho.MoveNext()
        Loop
        ' Adds a blank line after the last item to separate it from whatever follows.
        locTexto = ""
        Call supImprimeLinha(locTexto, "")

    End Sub
End Class
