' Prepares an employee-selection form for a competence period and cleans text for output.
' Form_Load fills the selection options, derives the from/to dates and month/year masks from the
' global reference date, and then sets glfPodeFecharForm. Form_Unload checks that flag before
' closing snpProcesso. Form_Paint clears the form only on its first paint through locprivez, which
' Form_Unload resets. funTiraAcentuacao turns any text into uppercase printable ASCII.
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GP.DAO

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    Private Sub Form_Load()
        On Error GoTo TrataErro
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        modGPLIB.ajustaPropriedadesPadrao(Me)

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        ' Situation flags 1 to 3 are set to -1, the VB True value, and flag 4 to 0, False.
        dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0
        dadosSelecaoFuncionario.dtDe = modComum.glbDtRef
        ' Adding one month and then subtracting one day gives the day before the same day of the
        ' next month; when glbDtRef is the 1st, that is the month's last day, so the 1st of a
        ' 30-day month yields the 30th.
        dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)
        If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
            ' If the date does not parse, this falls back to the 1st of the reference month and
            ' year.
            dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(modComum.glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        End If
        If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)
        End If
        locDtCompetencia = modComum.glbDtRef
        ' The masks show only month/year, and the two lines after rebuild first-of-month strings
        ' from what they display, replacing the locDtCompetencia set just above.
        mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

        locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
        locDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText

        locTxtNomeArq = ""

        ' While this flag is False, Form_Unload cancels the close.
        glfPodeFecharForm = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        modRotinas.supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Paint()
        On Error GoTo TrataErro

        ' locprivez makes supLimpaForm run only on the first paint, and Form_Unload resets it so a
        ' reloaded form is cleared again.
        If Not locprivez Then
            locprivez = True
            supLimpaForm(Me)
        End If
        Exit Sub
TrataErro:
        modRotinas.supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors here, including any from closing snpProcesso, are skipped so the unload is not
        ' interrupted.
        On Error Resume Next

        If Not glfPodeFecharForm Then
            Cancel = True
        Else
            snpProcesso.Close()

            locprivez = 0
        End If

    End Sub

    ''' <summary>
    ''' Builds the result one character at a time: accented Latin vowels, Y, Ç and Ñ become their
    ''' base capital, º and ª become O and A, and any other character outside ASCII 32–126 becomes a
    ''' space; "Ação nº" gives "ACAO NO".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha As Object) As Object
        Dim vLetra As String
        Dim vj As Short
        Dim vLinha As String
        vLetra = ""
        vLinha = ""
        For vj = 1 To Len6(pLinha)
            On Error GoTo L73
            On Error Resume Next
            vLetra = Mid(pLinha, vj, 1)
            Select Case vLetra
                Case "á", "à", "â", "ä", "ã" : vLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã" : vLetra = "A"
                Case "é", "è", "ê", "ë" : vLetra = "E"
                Case "É", "È", "Ê", "Ë" : vLetra = "E"
                Case "í", "ì", "î", "ï" : vLetra = "I"
                Case "Í", "Ì", "Î", "Ï" : vLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ" : vLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ" : vLetra = "O"
                Case "ú", "ù", "û", "ü" : vLetra = "U"
                Case "Ú", "Ù", "Û", "Ü" : vLetra = "U"
                Case "ý", "ÿ" : vLetra = "Y"
                Case "Ý" : vLetra = "Y"
                Case "ç" : vLetra = "C"
                Case "Ç" : vLetra = "C"
                Case "ñ" : vLetra = "N"
                Case "Ñ" : vLetra = "N"
                Case "º" : vLetra = "O"
                Case "ª" : vLetra = "A"
                Case Else
                    ' Printable ASCII passes through unchanged, which is why this branch is empty.
                    If Asc(vLetra) > 31 And Asc(vLetra) < 127 Then
                    Else
                        vLetra = " "
                    End If
            End Select
            vLinha = vLinha & vLetra
        Next
        ' Uppercasing here also covers plain lowercase letters, which the Select leaves as they
        ' are.
        funTiraAcentuacao = UCase(vLinha)
        Exit Function
L73:    supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)
    End Function

End Class
