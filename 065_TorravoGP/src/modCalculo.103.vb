' Rewrites a month offset inside formula 1368's text and builds an SQL filter for split vacation
' periods. Both read module-level state that must be loaded first: the calculation type, the
' calculation and reference dates, and the vacation and employee recordsets.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VBLibrary

Partial Public Module modCALCULO


    Private Sub RecuperaFormula1368Recalculo()

        If GlcTipoCalculo = 3 AndAlso TrataNulo(snpWorkFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value, "V") = 1 Then
            ' Characters 11-12 of the formula start as "01" and are replaced only when a branch
            ' below applies.
            Mid(arrayVerbaSequencia(arrayVerbaApontador(1368).ApontadorVerbaSequencia).dsFormula, 11, 2) = "01"
            If (IsDate(snpWorkFerias("dtPgtoFolha").Value)) AndAlso (VB6Methods.Format6(snpWorkFerias("DtPgtoFolha").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) And TrataNulo(snpWorkFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value, "V") = 1) Then
                ' Example: calculation date and payment both in March; one month before payment is
                ' February, DateDiff gives -1, negated to 1, stored as "01".
                Dim mesPeriodo As Long = VB6VariantMethods.DateDiff6("m", glcDataCalculo, VB6VariantMethods.DateAdd6("m", -1, snpWorkFerias("DtPgtoFolha").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                Mid(arrayVerbaSequencia(arrayVerbaApontador(1368).ApontadorVerbaSequencia).dsFormula, 11, 2) = VB6Methods.Format6(mesPeriodo * -1, "00", 0, 0)
            Else
                ' Fixed-width "yyyy/mm" strings compare in date order.
                If VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    Dim mesPeriodo As Long = VB6VariantMethods.DateDiff6("m", glcDataCalculo, VB6VariantMethods.DateAdd6("m", -1, snpWorkFerias("DtPgtoFolha").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    Mid(arrayVerbaSequencia(arrayVerbaApontador(1368).ApontadorVerbaSequencia).dsFormula, 11, 2) = VB6Methods.Format6(mesPeriodo * -1, "00", 0, 0)
                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' Only calculation type 3 gets the filter; otherwise the result is Nothing, which adds nothing
    ''' when concatenated.
    ''' </summary>
    Private Function FeriasFracionadasSequenciaPeriodo(ByVal parTipoCalculo As Integer) As String

        If parTipoCalculo = 3 Then
            FeriasFracionadasSequenciaPeriodo = " and inTemDoisPeriodos = " & sncFuncionario("inTemDoisPeriodos").Value
        End If

    End Function

End Module
