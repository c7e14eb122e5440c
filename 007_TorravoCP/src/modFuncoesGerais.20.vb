' Rebuilds the global expense-group table glbarrayGrupoDespesa with nine fixed entries, codes 1 to
' 9, each carrying a name and a one-letter type. The loop counter is the shared global glbInd
' rather than a local, so callers that also use glbInd find it changed, left at 10 after the call.
Imports System.Runtime.CompilerServices
Imports CP.Cripto
Imports System.Security.Cryptography
Imports CP.Constantes
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Dominio.Core.GrupoDespesa
Imports VBLibrary

Partial Public Module modFuncoesGerais


    Public Sub funCarregagrupoDespesa()

        ' Shrinking to a single slot discards entries from any earlier call, and slot 0 is left
        ' empty.
        ReDim glbarrayGrupoDespesa(0)
        Dim vgGrupoDespesa As String = ""

        glbInd = 1
        Do

            Select Case glbInd

                Case 1
                    vgGrupoDespesa = "PESSOAL E ENCARGOS SOCIAIS"
                Case 2
                    vgGrupoDespesa = "JUROS E ENCARGOS DA DÍVIDA"
                Case 3
                    vgGrupoDespesa = "OUTRAS DESPESAS CORRENTES"
                Case 4
                    vgGrupoDespesa = "INVESTIMENTOS"
                Case 5
                    vgGrupoDespesa = "INVERSÕES FINANCEIRAS"
                Case 6
                    vgGrupoDespesa = "AMORTIZAÇÃO DA DÍVIDA"
                Case 7
                    vgGrupoDespesa = "RESERVA ORÇAMENTÁRIA Do RPPS"
                Case 8
                    vgGrupoDespesa = "EXTRAORÇAMENTÁRIA"
                Case 9
                    vgGrupoDespesa = "RESERVA DE CONTINGÊNCIA"
            End Select

            ' Grows the array by one element and writes the new entry into that last slot.
            ReDim Preserve glbarrayGrupoDespesa(VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1) + 1)
            glbarrayGrupoDespesa(VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)).cdGrupoDespesa = glbInd
            glbarrayGrupoDespesa(VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)).nmGrupoDespesa = vgGrupoDespesa
            ' Only code 8, EXTRAORÇAMENTÁRIA, gets type "E"; the other eight get "O".
            glbarrayGrupoDespesa(VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)).tpGrupoDespesa = If(glbInd = 8, "E", "O")
            ' The post-test loop runs exactly nine times, for glbInd 1 through 9.
            glbInd = glbInd + 1
        Loop While glbInd <= 9

    End Sub


End Module
