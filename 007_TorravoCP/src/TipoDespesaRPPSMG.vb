' Fills and positions the MG combo of RPPS expense types, and decides whether that combo should be
' enabled. Each item's text is "code-description" and its item data is the integer code, so
' positioning by enum value or by 0 selects by that code. HabilitaCombo combines the management
' unit's RPPS flag with a set of expense-nature prefixes, and the year decides which set applies.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Class TipoDespesaRPPSMG

    Public Sub PosicionaCombo(parCombo As SUControls.SUComboBox, ByRef parTipoDespesa As TipoDespesaRPPS)
        ' The enum value is passed on unchanged as the value to select.
        modFuncoes.sugPosicionaCombo(parCombo, parTipoDespesa)
    End Sub

    Public Sub AtribuiValorPadrao(parCombo As VBLibrary.VB6ComboBox)
        ' Position 0 serves as the default selection.
        modFuncoes.sugPosicionaCombo(parCombo, 0)
    End Sub


    Public Sub PreencheCombo(parCombobox As SUControls.SUComboBox)

        Dim lobjTipoDespesaRPPSServico As New TipoDespesaRPPSServico(False)
        Dim lListaTipoDespesa As List(Of TipoDespesaRPPSViewModel)
        Dim lItem As TipoDespesaRPPSViewModel

        ' Every expense type is loaded from the movement database on each call; nothing is cached
        ' here.
        lListaTipoDespesa = lobjTipoDespesaRPPSServico.ObterTodos(glbDatabaseMvtoODBC)

        ' Clearing first means that calling this again does not duplicate items.
        parCombobox.Clear()
        For Each lItem In lListaTipoDespesa
            ' For example, Codigo 3 with Descricao "Pessoal" becomes the text "3-Pessoal" with
            ' item data 3.
            sugInsereRegistroCombo(parCombobox, $"{CInt(lItem.Codigo)}-{lItem.Descricao}", CInt(lItem.Codigo))
        Next

    End Sub

    Public Function ObterDescricao(parTipoDespesaRPPS As TipoDespesaRPPS) As String
        Return GARMETIX.Financeira.Dominio.Core.EnumHelper.GetEnumDescription(parTipoDespesaRPPS)
    End Function


    Function HabilitaCombo(parExercicio As Short, parcdUnidadeGestora As Short, parcdNaturezaDespesa As String) As Boolean
        Dim objUnidadeGestora As UnidadeGestoraViewModel
        ' The management unit is fetched before the empty-nature check, so the lookup runs even
        ' when the method then returns False.
        objUnidadeGestora = CacheCadastros.ObterUnidadeGestora(parcdUnidadeGestora)
        ' A null or empty nature code always disables the combo.
        If String.IsNullOrEmpty(parcdNaturezaDespesa) Then Return False
        If glbExercicio >= 2022 Then
            Return ((objUnidadeGestora.idRPPS = "S" AndAlso
                   (parcdNaturezaDespesa.StartsWith("3.1.90.01.01") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.01.02") OrElse
                    parcdNaturezaDespesa.StartsWith("3.1.90.03.01") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.03.02") OrElse
                    parcdNaturezaDespesa.StartsWith("3.1.90.91.02") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.91.03") OrElse
                    parcdNaturezaDespesa.StartsWith("3.1.90.92.01") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.92.03") OrElse
                    parcdNaturezaDespesa.StartsWith("3.1.90.94.03") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.94.13")))
                   )
        Else
            ' Before 2022, the combo is enabled only when all three hold: parExercicio is at least
            ' 2020, the unit's idRPPS is "S", and the nature starts with one of five element-level
            ' prefixes.
            Return (parExercicio >= 2020 AndAlso objUnidadeGestora.idRPPS = "S" AndAlso
                   (parcdNaturezaDespesa.StartsWith("3.1.90.01") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.03") OrElse
                    parcdNaturezaDespesa.StartsWith("3.1.90.91") OrElse parcdNaturezaDespesa.StartsWith("3.1.90.92") OrElse
                    parcdNaturezaDespesa.StartsWith("3.1.90.94")))
        End If
    End Function


End Class
