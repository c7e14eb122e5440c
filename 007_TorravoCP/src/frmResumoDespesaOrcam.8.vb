' Code-behind for part of a budget expense summary form: it handles the unit lookup and permission
' check, the start and end date fields with their calendar buttons, the start-month field, and
' running totals read from the report recordset. The date checks depend on each other: the start
' date's Leave handler stores the date in locdtInicial, which the end date's Leave handler then
' compares with locdtFinal. subTotalizaValoresOrgao adds the values of the snpRelatorio row it is
' called on into a set of form-level totals.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Math
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    'CR8093

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Opens the unit lookup with the Todas group type and an empty filter, and passes in
        ' mskcdUG as the field to fill.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' When glbPermissaoUG is any value other than 9999, only the unit whose numeric value
            ' equals it is accepted. For example, with glbPermissaoUG = 12, a typed "0012" gives
            ' Val = 12 and passes. The permission check runs only after the lookup check returns
            ' True.
            If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                supVoltaCampo(mskcdUG)
            End If
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        ' An empty field opens the calendar at the movement date. The field changes only when the
        ' calendar call returns True.
        Dim locData As Date = glbDtMovimento

        If mskdtFinal.Text <> "" Then
            locData = mskdtFinal.Text
        End If

        If (fugMostraTelaCalendario(Top, Left, mskdtFinal.Top, mskdtFinal.Left, mskdtFinal.Width, locData, 0)) Then
            mskdtFinal.Text = locData
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        ' When supValidaCampo returns False, the handler leaves with no further checks and no
        ' message.
        If supValidaCampo(mskdtFinal) = False Then
            Exit Sub
        End If

        If supValidaData(mskdtFinal, locdtFinal) = False Then
            subVoltaCampo(mskdtFinal)
            Exit Sub
        End If


        ' DateDiff gives the days from the start date to the end date, so a negative result means
        ' the end date is earlier. For example, start on the 10th and end on the 5th gives -5 and
        ' is rejected. Equal dates give 0 and pass. On rejection, the field is reset to the
        ' movement date.
        If DateDiff(DateInterval.Day, locdtInicial, locdtFinal) < 0 Then
            supSMsgBox("Data Final Inválida!", vbCritical)
            mskdtFinal.Text = glbDtMovimento
            supVoltaCampo(mskdtFinal)
            Exit Sub
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        ' Same default and write-back rule as the end-date calendar, applied to the start field.
        Dim locData As Date = glbDtMovimento

        If mskdtInicial.Text <> "" Then
            locData = mskdtInicial.Text
        End If

        If (fugMostraTelaCalendario(Top, Left, mskdtInicial.Top, mskdtInicial.Left, mskdtInicial.Width, locData, 0)) Then
            mskdtInicial.Text = locData
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        If supValidaCampo(mskdtInicial) = False Then
            Exit Sub
        End If

        If supValidaData(mskdtInicial, locdtInicial) = False Then
            supVoltaCampo(mskdtInicial)
            Exit Sub
        End If

        ' The start date must fall in the same calendar year as the movement date. A date from
        ' another year is rejected and the field is reset to the movement date.
        If VB.Year(locdtInicial) <> VB.Year(glbDtMovimento) Then
            supSMsgBox("Data Inválida!", vbCritical)
            mskdtInicial.Text = glbDtMovimento
            supVoltaCampo(mskdtInicial)
            Exit Sub
        End If


    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub mskDtMesInicial_Leave() Handles mskdtMesInicial.Leave

        If supValidaCampo(mskdtMesInicial) Then

            If supCampoPreenchido(mskdtMesInicial) Then

                ' Val turns the text into a number, so "13" is rejected here before the
                ' movement-month check runs.
                If Val(mskdtMesInicial.Text) > 12 Then
                    supSMsgBox("Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If

                ' With a movement month of 4, typing 5 is rejected.
                If Val(mskdtMesInicial.Text) > VB.Month(glbDtMovimento) Then
                    supSMsgBox("Mês maior que mês de movimento!", vbExclamation)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If

                ' The label shows the month name from funMesExtenso, then " de ", then the year of
                ' the movement date, not a year typed by the user.
                lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & VB.Year(glbDtMovimento)

            End If

        End If

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub subTotalizaValoresOrgao()
        ' Each call adds one row of snpRelatorio to the running totals. A null in these columns
        ' counts as 0.
        locVlOrcado += If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
        locVlSuplementado += If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
        locVlReducao += If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
        locvlReservado += If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
        locvlCredito += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
        locvlDisponivel += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
        ' The monthly movement columns and APagar are added with no null check.
        locvlEmpenhadoMes += snpRelatorio("EmpenhadoMes").Value
        locVlLiquidadoMes += snpRelatorio("LiquidadoMes").Value
        locvlPagoMes += snpRelatorio("PagoMes").Value
        locVlAnuladoMes += snpRelatorio("AnuladoMes").Value

        ' locReversao is a form value, not a column of the row, so whatever it holds at call time
        ' goes into both the general and the application totals.
        locVlReversao += locReversao
        locVlAPagar += snpRelatorio("APagar").Value

        locVlEmpenhadoAno += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
        locVlLiquidadoAno += If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
        locvlPagoAno += If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
        locVlAnuladoAno += If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)

        locvlAEfetuar += If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)

        ' When PorCodigoAplicacao is nonzero, the same row values also go into the locvlAplic
        ' totals. ValorAnuladoAno has no application-level total, and AnuladoMes goes into
        ' locvlAplicAnulado.
        If PorCodigoAplicacao <> 0 Then
            locvlAplicOrcado += If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
            locvlAplicSuplementado += If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
            locvlAplicReducao += If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
            locvlAplicReservado += If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
            locvlAplicCredito += If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
            locvlAplicDisponivel += If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
            locvlAplicEmpenhadoMes += snpRelatorio("EmpenhadoMes").Value
            locvlAplicLiquidadoMes += snpRelatorio("LiquidadoMes").Value
            locvlAplicPagoMes += snpRelatorio("PagoMes").Value
            locvlAplicAnulado += snpRelatorio("AnuladoMes").Value

            locvlAplicReversao += locReversao
            locvlAplicAPagar += snpRelatorio("APagar").Value

            locvlAplicEmpenhadoAno += If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
            locvlAplicLiquidadoAno += If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
            locvlAplicPagoAno += If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
            locvlAplicAEfetuar += If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
        End If
    End Sub
End Class
