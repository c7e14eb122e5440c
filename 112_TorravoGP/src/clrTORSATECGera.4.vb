' Sets up and checks the reference-month fields of this form. On load it fills the
' employee-selection defaults, derives a one-month date range from glbDtRef and shows both ends as
' month/year in the masks. ConsisteData checks the start mask, returning 0 and sending focus back
' to the Seleciona button on failure, or -1 otherwise. Form_Unload cancels closing while
' glfPodeFecharForm is False, which Form_Load sets True at its end.
Partial Public Class clrTORSATECGera
    Inherits SULibrary.SUControlador

    Private Function ConsisteData(ByVal parNomeCampo As String) As Short
        ' Starts as -1 (VB True), so falling through all three checks counts as success.
        ConsisteData = -1
        ' The mask holds only mm/yyyy, so day 01 is prefixed to make a full date string.
        If Not VBLibrary.VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            SULibrary.modSULIB.supSMsgBox("Data referência inválida!", vbExclamation)
            ConsisteData = 0
            SULibrary.modSULIB.supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            Exit Function
        End If
        If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            SULibrary.modSULIB.supSMsgBox("Data referência fora do limite!", vbExclamation)
            ConsisteData = 0
            SULibrary.modSULIB.supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            Exit Function
        End If
        ' Characters 4 to 7 of "mm/yyyy" are the year; a later month within the current year still
        ' passes.
        If Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            SULibrary.modSULIB.supSMsgBox("Ano referência maior que ano corrente!", vbExclamation)
            ConsisteData = 0
            SULibrary.modSULIB.supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            Exit Function
        End If
    End Function

    Public Sub Form_Load()
        On Error GoTo goTrataErro

        VBLibrary.VB6Methods.Screen6.MousePointer = 11

        modGPLIB.ajustaPropriedadesPadrao(Me.Form)


        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0

        dadosSelecaoFuncionario.dtDe = glbDtRef
        ' Adding one month and then subtracting one day gives the day before the same day of the
        ' next month, so a first-of-month reference yields that month's last day.
        dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")

        ' If either end of the range fails to parse, it is rebuilt from glbDtRef alone.
        If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
            dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
        End If

        If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
            dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
        End If

        locDtCompetencia = glbDtRef

        mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")

        mskdtCompetenciaAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")

        ' Overwrites the glbDtRef value assigned above with the first day of the month shown in
        ' the mask.
        locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

        LocTxtNomeArq = ""

        locSeparador.Value = ";"

        glfPodeFecharForm = True
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Return

goTrataErro:
        supTrataErro(Err(), vbNullString)
    End Sub

    Public Sub Form_Paint()
        On Error GoTo goTrataErro

        If (locprivez <> CInt(True)) Then
            locprivez = True
        End If

        Return

goTrataErro:
        supTrataErro(Err(), vbNullString)
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored, so a failing Close does not stop the form from unloading.
        On Error Resume Next

        If (Not glfPodeFecharForm) Then
            Cancel = True
            Return
        End If

        snpProcesso.Close()

    End Sub

End Class
