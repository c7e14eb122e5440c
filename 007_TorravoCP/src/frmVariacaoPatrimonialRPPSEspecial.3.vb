' Writes the expense section of an Excel report by walking the snpDespesa recordset once, skipping
' rows where both Nivel1 and Nivel2 are 7. When Nivel1 changes, it starts a group: "Despesas
' Correntes" for 3, and "Despesas de Capital" for any other value, after first printing the
' current-expense subtotal. Each row writes a 45-character description and a scaled value, and
' adds the raw value to one of two running totals. All writing goes through the shared row cursor
' locLinhaXLS.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.EnumDominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports AutoMapper
Imports System.Windows.Forms
Imports SULibrary.SUConstantes
Imports SULibrary.Utils
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao.Base
Imports GARMETIX.Financeira.Dominio.Base


Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

    Private Sub ImprimeDespesa()

        Dim locCatEconomica As Short

        ' Starting at 0 makes the first kept row differ, so a group header is printed before it.
        locCatEconomica = 0

        While Not snpDespesa.EOF

            'Não pode ser totalizador de Penessão
            If Not (snpDespesa("Nivel1").Value = 7 And snpDespesa("Nivel2").Value = 7) Then
                ' A header is printed only when Nivel1 changes, so rows must come grouped by
                ' Nivel1. If they alternate, headers and the current subtotal repeat.
                If locCatEconomica <> snpDespesa("Nivel1").Value Then

                    'Se for despesa corrente
                    If snpDespesa("Nivel1").Value = 3 Then
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.FINA, -4138)
                        supXLSImprimeCelula("Despesas Correntes", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 1)
                        supXLSPulaLinha(1, locLinhaXLS)
                    Else
                        ' The current-expense subtotal is printed here, when the first non-3 group
                        ' begins, and only if it is nonzero. Double borders go above and below it.
                        If locTotalDespCorrente <> 0 Then
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.DUPLA, -4138)
                            supXLSImprimeCelula("Soma .............", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 1)
                            supXLSImprimeCelula(locTotalDespCorrente / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara, , , 0)
                            supXLSPulaLinha(1, locLinhaXLS)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.DUPLA, -4138)
                            supXLSPulaLinha(1, locLinhaXLS)
                        End If
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.FINA, -4138)
                        supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 1)
                        supXLSPulaLinha(1, locLinhaXLS)
                    End If
                    locCatEconomica = snpDespesa("Nivel1").Value
                End If

                ' The description is cut to 45 characters. The value is divided by locValor, so
                ' 1500000 with locValor 1000 shows 1500.
                supXLSImprimeCelula(Mid(funBuscaCatEconomica(snpDespesa("Nivel1").Value, snpDespesa("Nivel2").Value), 1, 45), locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 2)
                supXLSImprimeCelula(snpDespesa("vlDespesa").Value / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara, , , 0)

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.DUPLA, -4138)

                ' This method never resets the totals, so they keep any value they held before the
                ' call.
                If snpDespesa("Nivel1").Value = 3 Then
                    locTotalDespCorrente += snpDespesa("vlDespesa").Value
                Else
                    locTotalDespCapital += snpDespesa("vlDespesa").Value
                End If

                supXLSPulaLinha(1, locLinhaXLS)
            End If

            snpDespesa.MoveNext()
        End While

        ' The capital subtotal is printed after the loop, because no later group triggers it.
        If locTotalDespCapital <> 0 Then
            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.DUPLA, -4138)
            supXLSImprimeCelula("Soma .............", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 1)
            supXLSImprimeCelula(locTotalDespCapital / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara, , , 0)
            supXLSPulaLinha(1, locLinhaXLS)
        End If

        ' This closing border is printed even when the recordset yields no rows.
        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.DUPLA, -4138)
        supXLSPulaLinha(1, locLinhaXLS)

    End Sub


End Class
