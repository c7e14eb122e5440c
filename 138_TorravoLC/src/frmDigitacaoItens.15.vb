' Handles the ME/EPP exclusive-lot checkbox and the lot-expansion button on the item entry form,
' and declares the enums the form uses for grid columns and screen modes. When the checkbox loses
' focus, the handler first validates it. It then stops the user from unchecking it when the
' bidding process's edital marks it as exclusive. In São Paulo it warns about non-exclusive items
' through ValidaItemExclusivo. Last, it sets glfExcluiRelacionamentoMEEPP when the checkbox no
' longer matches the LOTE_EXCLUSIVO_ME_EPP value stored in glfDigItem.
Imports LC.Resources.Lang
Imports LC.WebServices
Imports System.ComponentModel.DataAnnotations
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports [AS].Comum
Imports [AS].PainelProcesso.ProcedureManager

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    'Variáveis do form

#Region " Propriedades Privadas "

#End Region
#Region " Eventos de Formulário "
    '---------------------------------------------------------------------
    'Data:   24/05/2014
    '---------------------------------------------------------------------
    Private Sub cbLoteExclusivoMeEpp_Leave(sender As Object, e As EventArgs) Handles cbLoteExclusivoMeEpp.Leave

        Try
            ' Leaves the handler without further checks when supValidaCampo returns False.
            If Not SULibrary.modSULIB.supValidaCampo(cbLoteExclusivoMeEpp) Then Exit Sub

            ' Only a process of type ProcessoLicitatorio whose inLC12306 is "S" locks the box, and
            ' only when the user has unchecked it.
            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.ProcessoLicitatorio AndAlso
                glfIProcesso.inLC12306 IsNot Nothing AndAlso
                glfIProcesso.inLC12306 = "S" And Not cbLoteExclusivoMeEpp.Checked Then
                SULibrary.modSULIB.supSMsgBox("O campo Lote Exc. ME/EPP não pode ser alterado." _
                              & vbCrLf & "Pois no edital o campo LC 123/06 está como (Licitação Exclusiva).",
                              SULibrary.modSULIB.MB_ICONEXCLAMATION)
                SULibrary.modSULIB.supSMsgBox("Para efetuar a alteração deste campo, na digitação de itens, o conteúdo deste campo no edital deve ser diferente de (Licitação Exclusiva).",
                              SULibrary.modSULIB.MB_ICONEXCLAMATION)
                ' Re-checks the box so the lot stays exclusive, then returns focus to it before
                ' leaving.
                cbLoteExclusivoMeEpp.Checked = True
                SULibrary.modSULIB.supVoltaCampo(cbLoteExclusivoMeEpp)
                Exit Sub
            End If

            If glbPrefeitura.UF = enuUF.SAO_PAULO Then
                ValidaItemExclusivo()
            End If

            ' Example: stored value "N" with the box checked gives "S" <> "N", so the flag becomes
            ' True; this handler never sets it back to False.
            If CBool(glfDigItem.Fields("LOTE_EXCLUSIVO_ME_EPP").AsString <> IIf(cbLoteExclusivoMeEpp.Checked, "S", "N")) Then _
                glfExcluiRelacionamentoMEEPP = True

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try

    End Sub
    ''' <summary>
    ''' Método responsável por expandir o lote
    ''' </summary>
    Private Sub cmdExpandirLote_Click() Handles cmdExpandirLote.Click
        Try
            ' Shows the expanded panel at the left edge with a copy of the lot name, then moves
            ' focus into it.
            spLoteExpandido.Left = 1
            spLoteExpandido.Visible = True
            mskLoteExpandido.Text = txtNmLote.Text
            SULibrary.modSULIB.supVoltaCampo(mskLoteExpandido)
        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Sub

    Private Sub ValidaItemExclusivo()

        ' The check applies only when the lot is marked exclusive and the item-level LC 123/06
        ' combo is visible.
        If cbLoteExclusivoMeEpp.Checked AndAlso cboinLC123_06.Visible Then

            ' Val reads the leading numeric part of the text, so "12A" gives 12.
            Dim intNrLote As Double = Val(mskLote.Text)

            ' Warns when any item of this lot in glfDigItem has inLC123_06 = 'N'; the warning does
            ' not stop the change.
            If glfDigItem.LocateWhere($"LOTE={intNrLote} AND inLC123_06='N'", True) Then
                SULibrary.modSULIB.supSMsgBox("Este Lote possui Itens não Exclusivos para ME/EPP." _
                              & vbCrLf & "Alterar o Lote para Exclusivo ME/EPP vai tornar todos os itens deste lote exclusivos.", 64)
            End If

            ' Sets the combo to its first entry whether or not the warning was shown.
            cboinLC123_06.ListIndex = 0

        End If

    End Sub
#End Region
#Region " Private Function "

    Private Function FinalidadeEhObraOuServicoEngenharia(ByVal codigoFinalidade As Int16) As Boolean

        ' A code of zero or less returns False without calling the service.
        Return (codigoFinalidade > 0 AndAlso
                clsFinalidadeProcessoService.EhObraOuServicoEngenharia(codigoFinalidade))

    End Function

#End Region
#Region " Enums "
    ''' <summary>
    ''' Enumerador que contém as colunas do grid Itens.
    ''' </summary>
    Friend Enum enuColunasItens
        ''' <summary>
        ''' Values are the 1-based column positions of the Items grid.
        ''' </summary>
        ciLote = 1
        cinrItem = 2
        cicdMaterial = 3
        cidaMaterial = 4
        cisgUnidadeMedida = 5
        ciqtItemObjeto = 6
        civlCotacaoItem = 7
        civlTotalItem = 8

    End Enum
    Friend Enum enuTela
        enuItens = 1
        enuItensXDespesa = 2
        enuDespesa = 3
        ' The names two of the screen's checks give the items and the items x expenses screens.
        enuInclusao = enuItens
        enuDespesaXItem = enuItensXDespesa
    End Enum

    Friend Enum enuTipoExecucao
        enuQuantidade = 1
        enuValorFixo = 2
    End Enum

    Friend Enum enuTipoEntrega
        enuParcelaUnica = 1
        enuParcelada = 2
    End Enum

    Friend Enum enuTipo
        enuMaior = 1
        enuDiferente = 2
    End Enum
    ''' <summary>
    ''' Only the first member is set explicitly; the rest count up from it, so cidcdDespesa is 2 and
    ''' cidqtdeItemContaExtra is 11.
    ''' </summary>
    Friend Enum enuColunasItemDespesa
        ciddtAnoExercicio = 1
        cidcdDespesa
        cidcdFonteRecurso
        cidcdAplicacao
        ciddsDespesa
        cidqtdeItem
        cidVL_ESTIMADO
        cidcdUG
        cidcdConta
        ciddsRecurso
        cidqtdeItemContaExtra
    End Enum
#End Region
End Class
