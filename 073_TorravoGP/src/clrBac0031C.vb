' Runs a batch that generates verba 1377 from a reference year the user enters, either as a check
' report only or as a real update. The first paint fires cmdGrava_Click, which hides the button,
' runs Atualiza and then closes the form. Atualiza validates the year, asks for the mode, opens
' report 179 and calls GeraVerba1377 for 9, 6 and 1. BuscaValorFicha reads one value from the
' financial record tables through the shared glbSQL and glbSnapShot globals.
Imports VBLibrary.constantes
Imports VBLibrary
Imports SULibrary.constantes
Imports SULibrary
Imports SUControls

Public Class clrBac0031C
    Inherits SUControlador

    Public WithEvents cmdGrava As SUControls.ISUCommandButton
    Friend WithEvents pnlExecucao As SUControls.SUSSPanel

    Private Sub Atualiza()

        Dim anoBase       As String
        Dim atualizaMesmo As Boolean

        anoBase = ""


        subBuscaDtNbcasp()
        ' The suggested default is the year before the reference date.
        anoBase = CStr(Year(glbDtRef) - 1)

        ' The loop exits only on a year above 1900, no later than the year of glbDtRef and no
        ' later than the NBCASP year, and an empty answer cancels. A year at or below 1900
        ' re-prompts with no message, and non-numeric text makes CDbl raise into the caller's
        ' error handler.
        Do
            anoBase = InputBox6("Informe o Ano de Referência da Folha " & Chr(13) & "no formato AAAA", "Instalação", anoBase, -1, -1)
            If anoBase = "" Then Exit Sub
            If CDbl(anoBase) > Year(glbDtNBCASP) Then
                supSMsgBox("Ano de Referência da Folha deve ser menor que a data da NBCASP (" & Format6(glbDtNBCASP, "mm/yyyy", 0, 0) & ").", vbExclamation + vbOKOnly)
            ElseIf (CDbl(anoBase) > 1900 And CDbl(anoBase) <= Year(glbDtRef)) Then
                Exit Do
            End If
        Loop

        ' Input YYYY becomes the string 01/01/YYYY.
        anoBase = "01/01/" & anoBase

        ' Yes leaves atualizaMesmo False, so GeraVerba1377 runs in report-only mode. No needs a
        ' second confirmation before the flag becomes True.
        If supFMsgBox("Somente emite relatório de verificação da Verba?", vbYesNo + vbQuestion, 0) <> vbYes Then
            If supFMsgBox("Confirma, Atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                Exit Sub
            Else
                atualizaMesmo = True
            End If

        End If

        Screen6.MousePointer = vbHourglass

        If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@>" & _
                                        "<@Geração da verba 1377 @>" & _
                                        "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                        "<@Listagem de ocorrências@>", Nothing) Then
            ' These calls run only when the report opened, and all three write to that one report,
            ' in the order 9, 6, 1.
            GeraVerba1377(anoBase, 9, atualizaMesmo, pnlExecucao)
            GeraVerba1377(anoBase, 6, atualizaMesmo, pnlExecucao)
            GeraVerba1377(anoBase, 1, atualizaMesmo, pnlExecucao)

            If supAmbienteDesktop() Then
                pnlExecucao.Caption = "Fim da Atualização"
                pnlExecucao.Refresh()
            End If

            supFinalizaRelatorio(Nothing)
        End If


    End Sub

    Private Function BuscaValorFicha(pInRetificacao, PTipoValor, PcdMatricula, PsqContrato, PData, PtpCalculo, PsqHabilitacao, PVerba, PFicha) As Double

        Dim R_Valor As Double

        R_Valor = 0

        ' The date moves to the first of its month, so the dtCompetencia filter compares against
        ' that day.
        PData = Format6("01/" & Month(PData) & "/" & Year(PData), "dd/mm/yyyy", 0, 0)

        ' Ficha W with a calculation type other than 10 reads FichaFinanceiraWork unless the
        ' competence is earlier than the month before glcDataCalculo. Comparing yyyy/mm strings
        ' keeps the order right. For example, with glcDataCalculo in March the cutoff is February:
        ' January reads FichaFinanceira, and February reads the Work table.
        If PFicha = "W" And PtpCalculo <> 10 Then
            If Format6(PData, "yyyy/mm", 0, 0) < Format6(DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceira "
            Else
                glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceiraWork "
            End If
        Else
            glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceira "
        End If

        glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & "    and sqContrato = " & PsqContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
        ' Single quotes in the flag are doubled so the SQL literal stays valid.
        glbSQL = glbSQL & "   and cdVerba = " & PVerba & " and inRetificacao = '" & Replace(CStr(pInRetificacao), "'", "''") & "'"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then

            ' Only the first row is read, and PTipoValor picks the column. An unknown code or no
            ' row returns 0.
            If Not glbSnapShot.EOF Then
                Select Case PTipoValor
                    Case "QI" : R_Valor = glbSnapShot("QtIntegral").Value
                    Case "QM" : R_Valor = glbSnapShot("QtMensal").Value
                    Case "VI" : R_Valor = glbSnapShot("VlIntegral").Value
                    Case "VM" : R_Valor = glbSnapShot("VlMensal").Value
                    Case "BC" : R_Valor = glbSnapShot("vlBaseCalculo").Value
                End Select

            End If
            glbSnapShot.Close()

        End If

        BuscaValorFicha = R_Valor

    End Function

    Public Sub cmdGrava_Click()
    
        On Error GoTo Trata_Erro

        DoEvents6()
        ' Pending messages run first, and the click proceeds only if the button is still the
        ' active control.
        If cmdGrava IsNot Form.ActiveControl6 Then Exit Sub

        ' Hiding the button keeps it from being clicked again during the run.
        cmdGrava.Visible = False
        Atualiza()
        supSMsgBox("Fim do Processo.", vbOKOnly + vbInformation)
        Screen6.MousePointer = vbDefault

        ' Ctrl+F4 closes the active child form.
        SendKeys("^{F4}", False)
        Exit Sub

Trata_Erro:
        Screen6.MousePointer = vbDefault

        ' ERR_RESUME retries the failing statement. ERR_END clears the form and closes file number
        ' 1. Any other result just leaves.
        Select Case supVerificaErro(Err)
            Case ERR_RESUME
                Resume

            Case ERR_END
                supLimpaForm(Form)
                FileClose6(1)
                Exit Sub

            Case Else
                Exit Sub
        End Select

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supForm_KeyDown(KeyCode, Shift, Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)

            If supAmbienteDesktop() Then
                CObj(Form).Top = 1
                CObj(Form).Left = 25
            End If

            ' Form_Paint reads this marker, so processing starts on the first paint only.
            Form.Tag = "#INICIO#"
            supTornaLabelTransparente(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub Form_Paint()


        Try
            If Form.Tag = "#INICIO#" Then
                Form.Tag = ""

                If supAmbienteDesktop() Then
                    ' BeginInvoke queues the call so it runs after the paint handler returns.
                    CObj(Form).BeginInvoke(Sub() cmdGrava_Click())
                Else
                    cmdGrava_Click()
                End If

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
