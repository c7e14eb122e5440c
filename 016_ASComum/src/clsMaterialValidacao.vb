' Decides whether a unit of measure typed for an existing material has to be reverted. The shared
' function compares the unit mask with the loaded clsMaterial and checks for a Produto row with
' that material code. If one exists, it tells the user why, then writes the stored unit back into
' the mask. It returns True only when it reverted the change.
Imports SULibrary

Public Class clsMaterialValidacao

    Public Shared Function ExecutaValidacaoAlteracaoUnidadeMedida(ByVal mskcdProduto As SUControls.ISUMask,
                                                                  ByVal mskcdUnidadeMedida As SUControls.ISUMask,
                                                                  glfProduto As clsMaterial) As Boolean

        ' Val turns empty or non-numeric text into 0, so a blank product code, a missing material
        ' or an unchanged unit skips all checks and returns False.
        If Val(mskcdProduto.Text) <> 0 AndAlso
            glfProduto IsNot Nothing AndAlso
            Val(mskcdUnidadeMedida.Text) <> glfProduto.cdUnidadeMedida Then

            'Não permitir alterar UN se tiver processo(s) homologado com o material
            If clsSQL.ConsultaTemRegistros(String.Format("select cdMaterial from Produto where cdMaterial={0}", Val(mskcdProduto.Text).ToString(Globalization.CultureInfo.InvariantCulture)), Nothing) Then

                Using objProcessos As SULibrary.clsContainer = glfProduto.Valida_Alteracao_Unidade_Material()

                    If objProcessos.Count > 0 Then

                        frmMsgBoxGrid.ShowForm("Não é possível realizar a alteração da unidade de medida." & Environment.NewLine &
                                               "O material possui relacionamento com processo(s) homologado(s)." & Environment.NewLine,
                                               Nothing, objProcessos, False, True, True, True, False, Nothing, False)

                    Else

                        supSMsgBox("Conforme regra de negócio descrita no Caso de Uso UC098 do TCE/MG, é permitida apenas a alteração da descrição do item, não sendo possível alterar a unidade de medida." & vbCrLf &
                                   "No caso de cadastro incorreto, exclua e cadastre novamente.",
                                   48)

                    End If

                End Using

                ' This runs after either message, so the mask is restored whether or not linked
                ' processes were found.
                mskcdUnidadeMedida.Text = glfProduto.cdUnidadeMedida
                mskcdUnidadeMedida.Description = glfProduto.dsUnidadeMedida

                Return True

            End If

        End If

        Return False

    End Function

End Class
