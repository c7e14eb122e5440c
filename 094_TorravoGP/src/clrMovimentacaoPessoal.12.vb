' Picks out employee admissions and dismissals that fall inside the period LocDataInicio to
' LocDataFim and carry a reason code chosen in the reason list boxes. SelecionaAdmitidosDemitidos
' tests the current snpRelato record, appends a row to locMovimentos for each match and passes it
' to gravaMovimentosTabTemp. SelecionaAdmitidosDemitidosy builds the equivalent query text against
' Funcionario instead. Both read the same form state: chkAdmissao, chkDemitidos, the two list
' boxes and the date bounds. Option Strict Off lets record field values be compared directly with
' the CShort codes.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls


Partial Public Class clrMovimentacaoPessoal
	Inherits SUControlador



    ''' <summary>
    ''' Its Value is compared with 1 in both functions to switch on the dismissal criteria.
    ''' </summary>
    Public WithEvents chkDemitidos As ISUCheckBox

    ''' <summary>
    ''' Returns -1 when at least one movement row was added for the current snpRelato record,
    ''' otherwise 0, so the caller can tell whether the record matched.
    ''' </summary>
    Private Function SelecionaAdmitidosDemitidos() As Short
        Dim locIndice2 As Short
        SelecionaAdmitidosDemitidos = 0

        If chkAdmissao.Value = 1 Then
            ' Both dates are formatted as zero-padded year/month/day text, which sorts in date
            ' order, so the string comparison acts as an inclusive date range check.
            If VB6Methods.Format6(snpRelato("dtAdmissao").Value, "yyyy/mm/dd") >= VB6Methods.Format6(LocDataInicio, "yyyy/mm/dd") And VB6Methods.Format6(snpRelato("dtAdmissao").Value, "yyyy/mm/dd") <= VB6Methods.Format6(LocDataFim, "yyyy/mm/dd") Then
                For locIndice2 = 0 To lstMotivoAdmissao.ListCount - 1
                    If lstMotivoAdmissao.Selected(locIndice2) Then
                        ' Only the first two characters of a list item are read as the code, so an
                        ' item beginning "05" matches a cdAdmissao of 5. A non-numeric prefix
                        ' makes CShort raise an error.
                        If snpRelato("cdAdmissao").Value = CShort(Mid(lstMotivoAdmissao.List(locIndice2), 1, 2)) Then
                            ' -1 is the VB value for True.
                            SelecionaAdmitidosDemitidos = -1
                            ' ReDim Preserve grows the array by one and keeps the earlier rows.
                            ' The new last element, reached through UBound6, is the one filled
                            ' below.
                            ReDim Preserve locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)

                            ' "1" marks an admission row and "2" a dismissal row.
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "1"
                            ' The format puts a dash before the last character and appends the
                            ' contract sequence, so matrícula 1234567 with contract 2 gives
                            ' "123456-7/2".
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpRelato("dtAdmissao").Value
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = ""
                            ' With no rescission, the length of service is measured up to the end
                            ' of the selected period. The result is held in glbItemSelect before
                            ' the next three lines run.
                            glbItemSelect = funAnosMesesDias(snpRelato("dtAdmissao").Value, LocDataFim)
                            ' campo5, campo6 and campo7 come from three supRetiraRetorno calls
                            ' made in this order, right after glbItemSelect is set.
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = modSULIB.supRetiraRetorno()
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = modSULIB.supRetiraRetorno()
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = modSULIB.supRetiraRetorno()
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Admissão"
                            ' The code is padded to three digits, so 5 becomes "005-" followed by
                            ' the admission reason text.
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpRelato("cdAdmissao").Value, "000") & "-" & modGPLIB.LeituraMotivoAdmissao(snpRelato("cdAdmissao").Value)
                            ' campo10 to campo21 are not assigned here, so the new element passes
                            ' their default values.
                            gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)

                            ' Stopping at the first match means a code selected twice still adds
                            ' only one row.
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' This block runs independently of the admission block. A record with both dates in range
        ' yields two rows.
        If chkDemitidos.Value = 1 Then
            If VB6Methods.Format6(snpRelato("dtRescisao").Value, "yyyy/mm/dd") >= VB6Methods.Format6(LocDataInicio, "yyyy/mm/dd") And VB6Methods.Format6(snpRelato("dtRescisao").Value, "yyyy/mm/dd") <= VB6Methods.Format6(LocDataFim, "yyyy/mm/dd") Then
                For locIndice2 = 0 To lstMotivoDemissao.ListCount - 1
                    If lstMotivoDemissao.Selected(locIndice2) Then
                        If snpRelato("cdDesligamento").Value = CShort(Mid(lstMotivoDemissao.List(locIndice2), 1, 2)) Then
                            SelecionaAdmitidosDemitidos = -1
                            ReDim Preserve locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)

                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "2"
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpRelato("dtAdmissao").Value
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = snpRelato("dtRescisao").Value
                            ' For a dismissal, length of service runs from admission to rescission
                            ' rather than to the period end.
                            glbItemSelect = funAnosMesesDias(snpRelato("dtAdmissao").Value, snpRelato("dtRescisao").Value)
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = modSULIB.supRetiraRetorno()
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = modSULIB.supRetiraRetorno()
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = modSULIB.supRetiraRetorno()
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Rescisão"
                            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpRelato("cdDesligamento").Value, "000") & "-" & modGPLIB.LeituraTipoDesligamento(snpRelato("cdDesligamento").Value)
                            gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds, but does not run, a select over Funcionario that returns the columns in PCampos
    ''' under the same date and reason rules as SelecionaAdmitidosDemitidos.
    ''' </summary>
    Private Function SelecionaAdmitidosDemitidosy(ByVal PCampos As Object) As String

        Dim Sql As String
        Dim locIndice2 As Short

        ' PCampos is inserted verbatim as the column list.
        Sql = "Select " & PCampos & " from Funcionario"

        Sql = Sql & " where "

        If chkAdmissao.Value = 1 Then
            Sql = Sql & " (dtadmissao between "
            ' Dates are written as #mm/dd/yyyy# literals, month first, and the range is inclusive
            ' because of between.
            Sql = Sql & "#" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy") & "#"
            Sql = Sql & " and "
            Sql = Sql & "#" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy") & "#"

            Sql = Sql & " and ("
            For locIndice2 = 0 To lstMotivoAdmissao.ListCount - 1
                If lstMotivoAdmissao.Selected(locIndice2) Then
                    ' Each selected reason adds " cdAdmissao = n or", leaving a trailing "or" to
                    ' be replaced below.
                    Sql = Sql & " cdAdmissao = " & CStr(CShort(Mid(lstMotivoAdmissao.List(locIndice2), 1, 2))) & " or"
                End If
            Next
            ' The Mid statement overwrites the last two characters in place, turning the trailing
            ' "or" into "))". This closes the reason group and the date group, e.g. "and (
            ' cdAdmissao = 5 or cdAdmissao = 7 ))".
            Mid(Sql, VB6Methods.Len6(Sql) - 1, 2) = "))"
        End If

        If chkDemitidos.Value = 1 Then
            If chkAdmissao.Value = 1 Then
                ' The two groups are joined with OR, so a row qualifies through either an
                ' admission or a rescission in the period.
                Sql = Sql & " or "
            End If
            Sql = Sql & " (dtRescisao between "
            Sql = Sql & "#" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy") & "#"
            Sql = Sql & " And "
            Sql = Sql & "#" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy") & "#"

            Sql = Sql & " and ("
            For locIndice2 = 0 To lstMotivoDemissao.ListCount - 1
                If lstMotivoDemissao.Selected(locIndice2) Then
                    Sql = Sql & " cdDesligamento = " & CStr(CShort(Mid(lstMotivoDemissao.List(locIndice2), 1, 2))) & " or"
                End If
            Next
            ' Same trailing-"or" replacement as for the admission reasons.
            Mid(Sql, VB6Methods.Len6(Sql) - 1, 2) = "))"
        End If
        SelecionaAdmitidosDemitidosy = Sql

    End Function

End Class
