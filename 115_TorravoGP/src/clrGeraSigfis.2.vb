' Sets up and resets a form that generates an output file for a chosen month of competence.
' Form_Load fills in default dates for the employee selection and reads glfInQuebra from
' SigfisInstalacao. Form_Paint then clears the form once, using glfPriVez. cmdSeleciona_Click lets
' the user pick the month, ConsisteData checks it, and sbbButtonBar_Limpa resets the screen. If
' writing fails, TrataErroGravacao deletes the file named by glfNmArquivo and refills the
' competence field, and funTiraAcentuacao turns text into uppercase plain ASCII.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeraSigfis
    Inherits SUControlador

    ''' <summary>
    ''' Each step has its own empty Catch. Kill raises an error when the file does not exist, and
    ''' without the separate Catch that error would stop the form from being reset.
    ''' </summary>
    Private Sub TrataErroGravacao()

        Try
            Kill(glfNmArquivo)
        Catch
        End Try

        Try
            supLimpaForm(Form)

            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Leaves generation disabled, the five option boxes unchecked and glfTotalReg at zero, so the
    ''' user must choose again before generating.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaFormNovo(Form)

            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False

            glfTotalReg = 0

            sbbButtonBar.Buttons.Item("Gera").Enabled = False
            glfNmArquivo = ""
            ' Moves into the company folder under glbPathDatabase, adding a backslash only when
            ' the path lacks one and padding the company code to four digits, so 7 becomes "0007".
            ' glfNmDir then stores that folder.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
            glfNmDir = VB6VariantMethods.CurDir6("")
            sbbButtonBar.Buttons.Item("Gera").Enabled = False

            chkPessoal.Value = 0
            chkCargos.Value = 0
            chkBolsa.Value = 0
            chkPensao.Value = 0
            chkProventoPensao.Value = 0
            txtnmArquivo.Clear()

            supVoltaCampo(chkPessoal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the other screens and the date range in the selection dialog, then takes its start
    ''' date as the competence month.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            ' glfDtCompetencia becomes the first day of the chosen month: "01/" is put in front of
            ' the masked month/year text.
            glfDtCompetencia = "01/" & mskdtCompetencia.FormattedText

            ' Sends focus to the button bar if generation is already enabled, and otherwise to the
            ' first option box.
            If sbbButtonBar.Buttons("Gera").Enabled Then
                supVoltaCampo(sbbButtonBar)
            Else
                supVoltaCampo(chkPessoal)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when the month/year passes and 0 when it fails. Checks run in order: the text
    ''' with day 01 must form a valid date, the month must not exceed 12, and the year must not be
    ''' after the current year. The month is read from characters 1–2 and the year from 4–7, so the
    ''' text must be in mm/yyyy form. On failure a message is shown and focus moves to Seleciona.
    ''' </summary>
    Private Function ConsisteData(ByVal ParNomeCampo As String) As Short

        ConsisteData = -1

        If Not VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data de referência inválida.", vbExclamation + vbOKOnly) 'msg
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data de referência fora do limite.", vbExclamation + vbOKOnly) 'msg
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            supSMsgBox("Ano de referência maior que ano corrente.", vbExclamation + vbOKOnly) 'msg
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
        End If

    End Function

    Sub Form_Load()

        Dim dbfSigfis As DAORecordset

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            glfPriVez = True

            ' Builds a temporary table name from Timer, the seconds since midnight, formatted to
            ' six digits.
            glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' Gets the last day of the reference month by adding one month and then taking away
            ' one day.
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            ' If the reference date is not a valid date, falls back to day 01 of its month.
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            glfDtCompetencia = glbDtRef
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            ' If SigfisInstalacao cannot be opened, the rest of the loading is skipped.
            If Not supCreateRecordset("SELECT * FROM SigfisInstalacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.recForwardOnlyReadOnly, glbPlataforma, dbfSigfis) Then
                Exit Sub
            End If

            glfInQuebra = 0

            ' glfInQuebra stays 0 when the table has no rows or when inQuebraLotacao is null or
            ' not positive.
            If Not dbfSigfis.EOF Then
                If Not IsNull(dbfSigfis("inQuebraLotacao").Value) AndAlso dbfSigfis("inQuebraLotacao").Value > 0 Then
                    glfInQuebra = dbfSigfis("inQuebraLotacao").Value
                End If
            End If

            glfNmArquivo = ""
            txtnmArquivo.Clear()

            dbfSigfis.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            ' Runs on every exit, including the early Exit Sub.
            glbDesbloqueioSuporte = False
        End Try

    End Sub

    ''' <summary>
    ''' glfPriVez is set only in Form_Load, so the clearing below happens on the first paint after
    ''' loading and not on later repaints.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If glfPriVez = False Then
                Exit Sub
            End If

            glfPriVez = False

            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Works one character at a time. Accented vowels, ç, ñ, ý/ÿ and the ordinal signs º/ª become
    ''' their base letter, and any other character outside codes 32–126 becomes a space. The result
    ''' is uppercased, so "Ação nº1" becomes "ACAO NO1". On error a message is shown and no value is
    ''' assigned, so the function returns Nothing.
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha)

        Dim sAux As String = ""
        Dim sChar As String = ""
        Dim iCont As Short

        Try

            For iCont = 1 To VB6Methods.Len6(pLinha)

                sChar = Mid(pLinha, iCont, 1)

                Select Case sChar
                    Case "á", "à", "â", "ä", "ã"
                        sChar = "A"
                    Case "Á", "À", "Â", "Ä", "Ã"
                        sChar = "A"
                    Case "é", "è", "ê", "ë"
                        sChar = "E"
                    Case "É", "È", "Ê", "Ë"
                        sChar = "E"
                    Case "í", "ì", "î", "ï"
                        sChar = "I"
                    Case "Í", "Ì", "Î", "Ï"
                        sChar = "I"
                    Case "ó", "ò", "ô", "ö", "õ"
                        sChar = "O"
                    Case "Ó", "Ò", "Ô", "Ö", "Õ"
                        sChar = "O"
                    Case "ú", "ù", "û", "ü"
                        sChar = "U"
                    Case "Ú", "Ù", "Û", "Ü"
                        sChar = "U"
                    Case "ý", "ÿ"
                        sChar = "Y"
                    Case "Ý"
                        sChar = "Y"
                    Case "ç"
                        sChar = "C"
                    Case "Ç"
                        sChar = "C"
                    Case "ñ"
                        sChar = "N"
                    Case "Ñ"
                        sChar = "N"
                    Case "º"
                        sChar = "O"
                    Case "ª"
                        sChar = "A"
                End Select
                ' The check runs after the mapping, so mapped letters always pass it and only
                ' characters left unmapped are replaced.
                If Not (Asc(sChar) > 31 And Asc(sChar) < 127) Then
                    sChar = " "
                End If

                sAux = sAux & sChar

            Next

            funTiraAcentuacao = UCase(sAux)

        Catch ex As Exception

            SULibrary.supSMsgBox("Ocorreu um erro na conversão da acentuação.", vbCritical + vbOKOnly) 'msg

        End Try

    End Function

End Class

Partial Class clrGeraSigfis

#Region " windows Form Designer generated code. "

#End Region


End Class
