Imports SULibrary
Imports VBLibrary

Public Module modVinculaMaterialFabricante

    '************************************************************************************
    '* Procura no material ou fabricante o código que foi informado para executar a    *
    '* função solicitada                                                                *
    '************************************************************************************
    'Pará:  pNrFabrica      -> Número Fabricante / Código Barra                        *
    '       pTipo = 0   -> Consulta                                                   *
    '               1   -> Grava no Movimento Serie (Ex. executa a função do coletor) *
    'Retorno:               -> cdMaterial - Caso encontre                              *
    '                       -> "" - Caso não encontre                                  *
    '************************************************************************************
    Function funProcuraCdMaterialFabrica(ByVal pNrFabrica As String, Optional ByVal pTipo As Int16 = 0) As String
        On Error GoTo L3

        Dim rst As DAORecordset
        funProcuraCdMaterialFabrica = ""

        'VERIFICAR SE O pCampo É NUMERICO QUANDO TRANSFORMADO PARA LONG
        'EX.: Campo Txt: aaaaaa -> CLng("aaaaaa") => Erro de tipo
        'Caso o Fabricante exista nessas condições esse erro impossibilita as consultas na tabela FabricanteMaterial
        'Portanto, checaremos o mesmo.
        'NÃO fazer Operações CLng Caso o campo não seja inteiro nas condições desse sistema. . .
        If VB6Methods.IsNumeric6(pNrFabrica) Then
            ' A numeric value with a fraction, such as "12.5", skips the Produto lookup and is
            ' searched as a barcode instead.
            If (pNrFabrica - Int(pNrFabrica)) <> 0 Then GoTo ProcuraFabricante
        End If

        'Tamanho Máximo do código numérico (Material/Fabricante = 6 e/ou Apenas Textual)
ProcuraMaterial:
        ' Only whole numbers of up to 6 characters are tried as a material code; "1234567" or
        ' "ABC" go to the barcode table.
        If VB6Methods.Len6(pNrFabrica) > 6 Or Not VB6Methods.IsNumeric6(pNrFabrica) Then GoTo ProcuraFabricante
        glbSQL = "SELECT cdMaterial FROM Produto WHERE cdMaterial = " & pNrFabrica

        GoTo PreencheRecordSet

ProcuraFabricante:
        ' Barcodes are text, so the value passes through StringToSQL, while the material code
        ' above is appended unquoted.
        glbSQL = "SELECT cdMaterial FROM FabricanteMaterial WHERE cdCodigoBarra = " & clsSQL.StringToSQL(pNrFabrica, False)

        'Executa o comando SQL
PreencheRecordSet:
        clsSQL.Consulta(glbSQL, rst, 512)

        'Se existir então lê o cdMaterial
        If Not rst.EOF Then
            funProcuraCdMaterialFabrica = rst("cdMaterial").Value
        Else
            'Verifica se é numérico para podermos alterar o Fabricante
            If VB6Methods.Len6(Trim(pNrFabrica)) > 6 Or Not VB6Methods.IsNumeric6(Trim(pNrFabrica)) Then
                If supFMsgBox("Este Código de Barra não está vinculado a nenhum material. Deseja vincular a um material?", 36, 0) = vbYes Then
                    If Trim(modXLIB.glbMascClasse) = vbNullString Then
                        supSMsgBox("Máscara de classificação não cadastrada.", 48)
                    Else
                        Dim form As clrVinculaFabMat = supInicializaFormModal(Of frmVinculaFabMat, clrVinculaFabMat)()
                        form.TipoFuncao = pTipo
                        form.lblCodigoBarra.Caption = pNrFabrica
                        supAbreFormModal(form, "", True)

                        ' Only a positive code from the dialog is returned, since zero means
                        ' nothing was linked; the form field is then reset.
                        If form.CdMaterial > 0 Then
                            funProcuraCdMaterialFabrica = form.CdMaterial
                            form.CdMaterial = 0
                        End If
                    End If
                End If
            End If
        End If

        rst.Close()
        rst = Nothing
        Exit Function

L3:
        ' On any error the message is shown and the function returns what it held at that point,
        ' normally an empty string.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function
        Resume
    End Function

End Module
