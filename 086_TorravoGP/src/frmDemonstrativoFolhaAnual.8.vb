' Turns one level's pay items from LocVerbasNivelD into two-column display rows, and handles the
' button bar's selection event that sets up employee selection and the form's date range.
' ClassificaArrayVerbaNivelD works through shared form fields. It fills locVerbasAux one group at
' a time, calls ClassificaArray with that group's letter, and copies the result out. It ends by
' writing locTotNivel for earnings, prior-year items and deductions, and locTotNivelF for F-type
' items. Row arrays here are used from index 1, and element 0 is left unused after each ReDim. The
' selection handler fills mskDtDe, mskDtAte and locData from the dates left in
' dadosSelecaoFuncionario, and decides whether chkAgrupar can be used.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Nivel is the second index into LocVerbasNivelD and picks which level's items are read.
    ''' Results go to the form fields locTotNivel and locTotNivelF, not to a return value, so
    ''' callers must read those fields after the call.
    ''' </summary>
    Private Sub ClassificaArrayVerbaNivelD(ByVal Nivel)
        Dim Ind As Short
        Dim indT As Short
        ' Width that descriptions are cut to; the later copies use the literal 22, so both must
        ' change together.
        Const cTam = 22

        ' ClassificaArray works on locVerbasAux, so leftovers from an earlier call would otherwise
        ' end up in the first group.
        ReDim locVerbasAux(0)
        ' Staging list with entries in item order; one item can produce up to three entries here
        ' (regular value plus two rectification amounts).
        Dim loTotClasAuxVerbasProv(0) As typQualquer
        LocNrProv = 0
        LocNrDesc = 0

        For Ind = 1 To UBound6(LocVerbasNivelD, 1)
            ' The regular value keeps the item's own tpVerba and has a blank campo5; zero or
            ' negative values add nothing.
            If LocVerbasNivelD(Ind, Nivel).vlVerba > 0 Then
                ReDim Preserve loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1) + 1)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo1 = LocVerbasNivelD(Ind, Nivel).cdverba
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo2 = LocVerbasNivelD(Ind, Nivel).tpVerba
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo3 = Strings.Left(LocVerbasNivelD(Ind, Nivel).dsVerba, cTam)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo4 = LocVerbasNivelD(Ind, Nivel).vlVerba
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo5 = " "
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo6 = LocVerbasNivelD(Ind, Nivel).vlComplementoNr
            End If
            ' The first rectification amount is filed under D unless the item is of type F, and is
            ' marked "D" in campo5.
            If LocVerbasNivelD(Ind, Nivel).vlRetificacao(1) > 0 Then
                ReDim Preserve loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1) + 1)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo1 = LocVerbasNivelD(Ind, Nivel).cdverba
                If LocVerbasNivelD(Ind, Nivel).tpVerba = "F" Then
                    loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo2 = "F"
                Else
                    loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo2 = "D"
                End If
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo3 = Strings.Left(LocVerbasNivelD(Ind, Nivel).dsVerba, cTam)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo4 = LocVerbasNivelD(Ind, Nivel).vlRetificacao(1)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo5 = "D"
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo6 = LocVerbasNivelD(Ind, Nivel).vlComplementoNr
            End If
            ' The second rectification amount is filed under P unless the item is of type F, and
            ' is marked "C". Example: a type V item with vlVerba 100, vlRetificacao(1) 20 and
            ' vlRetificacao(2) 0 gives two entries, V/100/" " and D/20/"D".
            If LocVerbasNivelD(Ind, Nivel).vlRetificacao(2) > 0 Then
                ReDim Preserve loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1) + 1)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo1 = LocVerbasNivelD(Ind, Nivel).cdverba
                If LocVerbasNivelD(Ind, Nivel).tpVerba = "F" Then
                    loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo2 = "F"
                Else
                    loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo2 = "P"
                End If
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo3 = Strings.Left(LocVerbasNivelD(Ind, Nivel).dsVerba, cTam)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo4 = LocVerbasNivelD(Ind, Nivel).vlRetificacao(2)
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo5 = "C"
                loTotClasAuxVerbasProv(UBound6(loTotClasAuxVerbasProv, 1)).campo6 = LocVerbasNivelD(Ind, Nivel).vlComplementoNr

            End If
        Next

        'TODAS as PROVENTOS
        '1. Primeiro todos os PROVENTOS
        For Ind = 1 To UBound6(loTotClasAuxVerbasProv, 1)
            ' Trim lets padded type codes still match. An entry whose type is none of P, V, D or F
            ' is never copied into any group.
            If Trim(loTotClasAuxVerbasProv(Ind).campo2) = "P" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = loTotClasAuxVerbasProv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "PROV"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = loTotClasAuxVerbasProv(Ind).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = loTotClasAuxVerbasProv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = loTotClasAuxVerbasProv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = loTotClasAuxVerbasProv(Ind).campo6
            End If
        Next

        'Classifica as PROVENTOS      
        ClassificaArray("P")

        ' Receives the groups in a fixed order: PROV, then VANT, then DESC. The column split below
        ' depends on this order, because with chkLado checked the first LocProv entries must be
        ' exactly the PROV and VANT ones.
        Dim loTotClasVerbasProv(0) As typQualquer
        For Ind = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1) + 1)
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo1 = locVerbasAux(Ind).campo1
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo2 = "PROV"
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo3 = Strings.Left(locVerbasAux(Ind).campo3, 22)
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo4 = locVerbasAux(Ind).campo4
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo5 = locVerbasAux(Ind).campo5
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo6 = locVerbasAux(Ind).campo6
        Next Ind
        ' Cleared so the next ClassificaArray call sees only the next group's entries.
        ReDim locVerbasAux(0)

        For Ind = 1 To UBound6(loTotClasAuxVerbasProv, 1)
            ' Prior-year items (type V) go between earnings and deductions.
            If Trim(loTotClasAuxVerbasProv(Ind).campo2) = "V" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = loTotClasAuxVerbasProv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "VANT"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = loTotClasAuxVerbasProv(Ind).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = loTotClasAuxVerbasProv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = loTotClasAuxVerbasProv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = loTotClasAuxVerbasProv(Ind).campo6
            End If
        Next

        'Classifica as VExercicio Anterior      
        ClassificaArray("V")
        For Ind = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1) + 1)
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo1 = locVerbasAux(Ind).campo1
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo2 = "VANT"
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo3 = Strings.Left(locVerbasAux(Ind).campo3, 22)
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo4 = locVerbasAux(Ind).campo4
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo5 = locVerbasAux(Ind).campo5
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo6 = locVerbasAux(Ind).campo6
        Next Ind
        ReDim locVerbasAux(0)

        For Ind = 1 To UBound6(loTotClasAuxVerbasProv, 1)
            ' Deductions come last, so they fill the tail of loTotClasVerbasProv.
            If Trim(loTotClasAuxVerbasProv(Ind).campo2) = "D" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = loTotClasAuxVerbasProv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "DESC"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = loTotClasAuxVerbasProv(Ind).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = loTotClasAuxVerbasProv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = loTotClasAuxVerbasProv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = loTotClasAuxVerbasProv(Ind).campo6
            End If
        Next

        'Classifica as DEDUCOES
        ClassificaArray("D")
        For Ind = 1 To UBound6(locVerbasAux, 1)
            ReDim Preserve loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1) + 1)
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo1 = locVerbasAux(Ind).campo1
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo2 = "DESC"
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo3 = Strings.Left(locVerbasAux(Ind).campo3, 22)
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo4 = locVerbasAux(Ind).campo4
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo5 = locVerbasAux(Ind).campo5
            loTotClasVerbasProv(UBound6(loTotClasVerbasProv, 1)).campo6 = locVerbasAux(Ind).campo6
        Next Ind

        ' Four characters fit the labels PROV, VANT and DESC. It holds the last label written in
        ' the current column, so a label appears only on the first row of its run and the rows
        ' after it stay blank.
        Dim lostCodigoQuebra As New VBLibrary.VB6FixedString(4)
        Dim loVarTotal As Short
        LocProv = 0
        LocDesc = 0

        ' With chkLado checked, earnings and prior-year items go in the left column and deductions
        ' in the right. Otherwise the combined list is simply split in half.
        If chkLado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            'Traz o Total dos Descontos e dos Proventos
            For Ind = 1 To UBound6(loTotClasVerbasProv, 1)
                ' LocProv counts every entry that is not DESC, so it counts both PROV and VANT.
                If loTotClasVerbasProv(Ind).campo2 = "DESC" Then
                    LocDesc += 1
                Else
                    LocProv += 1
                End If
            Next Ind

            If LocDesc > LocProv Then
                loVarTotal = LocDesc
            Else
                loVarTotal = LocProv
            End If

            ' The bound comes from the larger of the two counts and is never below it, so the
            ' longer side fits. loVarTotal then becomes LocProv, the index where the left column
            ' ends.
            ReDim locTotNivel(Val(CStr((loVarTotal * 2 / 2) + 0.5)))
            loVarTotal = LocProv
        Else
            'Traz o Total deProvento 
            loVarTotal = Val(CStr((UBound6(loTotClasVerbasProv, 1) / 2) + 0.5))
            ' The upper half goes left. For an odd count such as 7 entries, 7/2 + 0.5 = 4, so the
            ' left column gets 4 rows and the right column 3.
            ReDim locTotNivel(loVarTotal)
        End If

        ' The left column fills campo1 to campo6 of rows 1 to loVarTotal.
        For Ind = 1 To UBound6(loTotClasVerbasProv, 1)
            If Ind <= loVarTotal Then
                indT += 1
                locTotNivel(indT).campo1 = loTotClasVerbasProv(Ind).campo1

                ' The group label goes in campo2 only when the group changes from the previous
                ' left-column row.
                If lostCodigoQuebra.Value <> loTotClasVerbasProv(Ind).campo2 Then
                    locTotNivel(indT).campo2 = loTotClasVerbasProv(Ind).campo2
                    lostCodigoQuebra.Value = loTotClasVerbasProv(Ind).campo2
                End If

                locTotNivel(indT).campo3 = loTotClasVerbasProv(Ind).campo3
                locTotNivel(indT).campo4 = loTotClasVerbasProv(Ind).campo4
                locTotNivel(indT).campo5 = loTotClasVerbasProv(Ind).campo5
                locTotNivel(indT).campo6 = loTotClasVerbasProv(Ind).campo6
            End If
        Next Ind

        indT = 0
        ' Reset so the right column's first row always shows its label, even when it continues the
        ' group the left column ended with.
        lostCodigoQuebra.Value = ""
        For Ind = 1 To UBound6(loTotClasVerbasProv, 1)
            ' The right column restarts at row 1 and fills campo7 to campo12, so each row pairs a
            ' left entry with a right entry.
            If Ind > loVarTotal Then
                indT += 1
                ' Stops once the rows sized above are full.
                If indT > UBound6(locTotNivel, 1) Then Exit Sub

                locTotNivel(indT).campo7 = loTotClasVerbasProv(Ind).campo1

                If lostCodigoQuebra.Value <> loTotClasVerbasProv(Ind).campo2 Then
                    locTotNivel(indT).campo8 = loTotClasVerbasProv(Ind).campo2
                    lostCodigoQuebra.Value = loTotClasVerbasProv(Ind).campo2
                End If


                locTotNivel(indT).campo9 = loTotClasVerbasProv(Ind).campo3
                locTotNivel(indT).campo10 = loTotClasVerbasProv(Ind).campo4
                locTotNivel(indT).campo11 = loTotClasVerbasProv(Ind).campo5
                locTotNivel(indT).campo12 = loTotClasVerbasProv(Ind).campo6
            End If
        Next Ind

        'Classifica as Bases 
        ReDim locVerbasAux(0)
        ' F-type entries are laid out separately into locTotNivelF and use the same staging list.
        For Ind = 1 To UBound6(loTotClasAuxVerbasProv, 1)
            If Trim(loTotClasAuxVerbasProv(Ind).campo2) = "F" Then
                ReDim Preserve locVerbasAux(UBound6(locVerbasAux, 1) + 1)
                locVerbasAux(UBound6(locVerbasAux, 1)).campo1 = loTotClasAuxVerbasProv(Ind).campo1
                locVerbasAux(UBound6(locVerbasAux, 1)).campo2 = "FORM"
                locVerbasAux(UBound6(locVerbasAux, 1)).campo3 = loTotClasAuxVerbasProv(Ind).campo3
                locVerbasAux(UBound6(locVerbasAux, 1)).campo4 = loTotClasAuxVerbasProv(Ind).campo4
                locVerbasAux(UBound6(locVerbasAux, 1)).campo5 = loTotClasAuxVerbasProv(Ind).campo5
                locVerbasAux(UBound6(locVerbasAux, 1)).campo6 = loTotClasAuxVerbasProv(Ind).campo6
            End If
        Next Ind

        ClassificaArray("F")
        ' Same halving as the unchecked case: 5 entries give 5/2 + 0.5 = 3 rows, with 3 on the
        ' left and 2 on the right.
        loVarTotal = Val(CStr((UBound6(locVerbasAux, 1) / 2) + 0.5))
        ReDim locTotNivelF(loVarTotal)
        indT = 0


        For Ind = 1 To UBound6(locVerbasAux, 1)
            If Ind <= loVarTotal Then
                indT += 1
                locTotNivelF(indT).campo1 = locVerbasAux(Ind).campo1
                ' Unlike locTotNivel, the group label is copied on every row, because all rows
                ' here share the FORM label.
                locTotNivelF(indT).campo2 = locVerbasAux(Ind).campo2
                locTotNivelF(indT).campo3 = locVerbasAux(Ind).campo3
                locTotNivelF(indT).campo4 = locVerbasAux(Ind).campo4
                locTotNivelF(indT).campo5 = locVerbasAux(Ind).campo5
                locTotNivelF(indT).campo6 = locVerbasAux(Ind).campo6
            End If
        Next Ind

        indT = 0
        For Ind = 1 To UBound6(locVerbasAux, 1)
            If Ind > loVarTotal Then
                indT += 1
                ' Leaves only this loop once every row has a right-hand entry.
                If indT > UBound6(locTotNivelF, 1) Then Exit For
                locTotNivelF(indT).campo7 = locVerbasAux(Ind).campo1
                locTotNivelF(indT).campo8 = locVerbasAux(Ind).campo2
                locTotNivelF(indT).campo9 = locVerbasAux(Ind).campo3
                locTotNivelF(indT).campo10 = locVerbasAux(Ind).campo4
                locTotNivelF(indT).campo11 = locVerbasAux(Ind).campo5
                locTotNivelF(indT).campo12 = locVerbasAux(Ind).campo6
            End If
        Next Ind

    End Sub

    ''' <summary>
    ''' Reacts only to the "Seleciona" event; other event names fall through and do nothing.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    ' These options must be set before the selection form is shown, because that
                    ' form reads them from dadosSelecaoFuncionario.
                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inopcaoQuebra = -1
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

                    dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = -1
                    dadosSelecaoFuncionario.inAnalitico = 0

                    dadosSelecaoFuncionario.inSemOpcaoAnaliticoSintetico = True
                    dadosSelecaoFuncionario.inHabilitaDadosAlterados = True

                    ' Receives the shared selection object; the dates and break options read below
                    ' come from what this form leaves in it.
                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

                    ' The start date is moved to day 1 of its month.
                    mskDtDe.Text = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                    'Último dia do mês final
                    mskDtAte.Text = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)))

                    ' locData holds day 1 of the final month, unlike mskDtAte, which holds its
                    ' last day.
                    locData = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
                    ' Reset after the dialog so the new-page option does not carry into later uses
                    ' of the same selection object.
                    dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

                    'PB-3 - Se não quebrar por organograma, desabilita quebra verba nível A, B, C, D e E
                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        dadosSelecaoFuncionario.inopcaoQuebra = 0
                    End If

                    'P01 - Se existir interação com a quebra de cargo ou vinculo, não agrupar
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo Or dadosSelecaoFuncionario.inOpcaoQuebraVinculo) Then
                        chkAgrupar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                        chkAgrupar.Enabled = False
                    Else
                        chkAgrupar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                        chkAgrupar.Enabled = True
                    End If

            End Select

        Catch Exp As Exception
            ' Any failure in the handler is shown as a translated error in a critical message box
            ' and is not rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
