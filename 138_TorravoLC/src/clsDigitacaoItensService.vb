' Checks a product code typed for an item and, when the product is usable, returns its
' description, unit abbreviation and material type through the ByRef parameters. The function
' reads the product joined to its unit of measure. It rejects the product when it is not
' registered, when it is blocked, or, with the inUtilizaProdutoFinalidade parameter on, when it
' does not fit the chosen purpose, and it shows a message box for each rejection raised here. The
' Boolean result tells the caller whether the outputs were filled.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Public Class clsDigitacaoItensService
    Public Shared Function funValidaProduto(ByVal parcdProduto As Integer, _
                                            ByRef pardaMaterial As String, ByRef parUnidadeMedida As String, _
                                            ByRef parTipoProduto As Short, tpCompra As Short, Optional parTpProcesso As Short = 1) As Boolean

        Dim rs As DAORecordset
        Dim sqlproduto As String
        Dim res As Boolean = False

        ' Outputs are cleared first, so a caller that ignores a False result gets empty values
        ' rather than those of a product checked earlier.
        pardaMaterial = ""
        parUnidadeMedida = ""
        parTipoProduto = 0

        sqlproduto = "SELECT DAMATERIAL, INBLOQUEIO, TPMATERIAL, SGUNIDADEMEDIDA FROM PRODUTO " & _
        " INNER JOIN UNIDADEMEDIDA ON PRODUTO.CDUNIDADEMEDIDA = UNIDADEMEDIDA.CDUNIDADEMEDIDA" & _
        " WHERE CDMATERIAL = " & parcdProduto

        If supCreateRecordset(sqlproduto, 512, glbDatabase, glbDataBaseODBC, ADORecordset, glbPlataforma, rs) Then
            If Not rs.EOF Then
                ' When TryParseShort on inBloqueio yields True, the product counts as blocked.
                ' tpMaterial 1, 2 and 3 choose the message, and any other type fails with no
                ' message.
                If modXLIB.TryParseShort(rs("inBloqueio").Value) Then
                    Select Case CType(rs("tpMaterial").Value, Short)
                        Case 1
                            supSMsgBox("Este produto código " & parcdProduto & String.Format(" referente Material de Consumo está bloqueado para uso. Caso deseje utilizá-lo, acesse o cadastro de Material de Consumo no {0} e o desbloqueie.", "GARMETIX CM"), vbExclamation)
                        Case 2
                            supSMsgBox("Este produto código " & parcdProduto & String.Format(" referente Bem Patrimonial está bloqueado para uso. Caso deseje utilizá-lo, acesse o cadastro de Bem Patrimonial no {0} e o desbloqueie.", "GARMETIX CM"), vbExclamation)
                        Case 3
                            supSMsgBox("Este produto código " & parcdProduto & String.Format(" referente Obras e Serviços está bloqueado para uso. Caso deseje utilizá-lo, acesse o cadastro de Obras e Serviços no {0} e o desbloqueie.", "GARMETIX CM"), vbExclamation)
                    End Select
                    ' Each early exit closes rs itself, because GoTo fim jumps past the Close at
                    ' the end of the success path.
                    rs.Close()
                    GoTo fim
                End If

                If glbParametrosGerais.RetornaValorParametro("inUtilizaProdutoFinalidade") Then
                    Dim finalidade As Short

                    ' A tpCompra of -1 or below means no purpose was chosen, so validation stops
                    ' with a prompt. Values of 0 and above are passed on as the purpose.
                    If tpCompra > -1 Then
                        finalidade = tpCompra
                    Else
                        supSMsgBox("É necessário selecionar a Finalidade.", vbExclamation)
                        rs.Close()
                        GoTo fim
                    End If

                    If Not clsMaterialService.ValidaProdutoPorFinalidade(finalidade, CType(rs("tpMaterial").Value, enuTipoProduto)) Then
                        rs.Close()
                        GoTo fim
                    End If
                End If

                pardaMaterial = rs("daMaterial").Value
                parUnidadeMedida = rs("sgUnidadeMedida").Value
                parTipoProduto = rs("tpMaterial").Value
                res = True
            Else
                supSMsgBox("Produto não cadastrado.", vbExclamation)
                rs.Close()
                GoTo fim
            End If
            rs.Close()
        End If
fim:
        funValidaProduto = res
    End Function
End Class
