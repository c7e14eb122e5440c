' Sets up and validates a screen that exports employee data for a start-to-end month range. The
' range comes from glbDtRef or from the employee selection dialog, and is kept both in the two
' mm/yyyy mask fields and as "01/mm/yyyy" strings in locDtCompetencia and locDtCompetenciaAte.
' Form_Load fills the default selection options and dates. It also checks whether the current
' company groups others or is grouped itself, and closes the screen in the second case. ValidaTela
' must pass before generation: it needs a valid start month and at least one file checkbox ticked.
' funTiraAcentuacao and TiraEnter clean text for the output records.
Imports SULibrary

Partial Public Class clrGeraTCEPE
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' End month of the range in mm/yyyy; always filled from dadosSelecaoFuncionario.dtAte, paired
    ''' with mskdtCompetencia for the start.
    ''' </summary>
    Public WithEvents mskdtCompetenciaAte As SUControls.ISUMask
    ''' <summary>
    ''' Resets the screen to the reference month and locks the start month so it can only change
    ''' through the selection dialog.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaFormNovo(Me.Form)
            CarregaVariaveis()
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False
            LocTotalReg = 0
            ' Switches the working directory to the company's folder, adding a backslash only when
            ' the path lacks one; e.g. path "C:\dados" and company 7 give "C:\dados\0007".
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
            HabilitaBotaoGera()
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same selection options as Form_Load, but fills dtDe and dtAte only when they are
    ''' not valid dates, so the range chosen last time is kept when the dialog reopens.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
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
            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                ' Builds the first day of the reference month as text; a reference in mid-March
                ' becomes "01/03/yyyy".
                dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                ' Adds one month, then subtracts one day; for a reference on the 1st this is the
                ' last day of that month, but a reference on the 15th gives the 14th of the next
                ' month.
                dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' After the dialog closes, copies the chosen dates back into both masks, keeping only
            ' month and year.
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            ' Day 1 is forced so both stored values are full dd/mm/yyyy strings whatever day was
            ' picked.
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
            locDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when the start month is valid and 0 otherwise; the checks run in order, and the
    ''' first failure shows a message, sends focus back to the Seleciona button and stops.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short
        ConsisteData = -1
        If Not VBLibrary.VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            Call supSMsgBox("Data referência inválida!", vbExclamation)
            ConsisteData = 0
            Call supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            Exit Function
        End If
        ' Characters 1-2 of the formatted text hold the month, so "13/2020" is rejected here.
        If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            Call supSMsgBox("Data referência fora do limite", vbExclamation)
            ConsisteData = 0
            Call supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            Exit Function
        End If
        ' Characters 4-7 hold the year; any year after the current one is rejected, even when the
        ' month itself is valid.
        If Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            Call supSMsgBox("Ano referência maior que ano corrente", vbExclamation)
            ConsisteData = 0
            Call supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            Exit Function
        End If
    End Function

    Public Sub Form_Load()
        Dim snpEmpresa As VBLibrary.DAORecordset
        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me.Form)
            ' Names a temporary table from the seconds since midnight, formatted as six digits;
            ' e.g. a Timer value of 3725.4 gives "TMP003725".
            LocNomeTabela = "TMP" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)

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
            ' dtDe takes glbDtRef as is; the IsDate6 check below replaces it only when it is not a
            ' date.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            ' Temporary value; it is overwritten with the "01/mm/yyyy" string a few lines below.
            locDtCompetencia = glbDtRef
            CarregaVariaveis()
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
            locDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText
            locTxtNomeArq = ""
            ' Field separator used for the generated records.
            locSeparador.Value = "|"

            HabilitaBotaoGera()

            ' Grouping state: 0 means no grouping found, 1 means the current company's own
            ' SOLLERIO_EmpresaAgrupada has rows, and 2 means another company lists the current one as
            ' grouped, which closes the screen.
            locGeraAgrupado = 0
            ' First checks the current company's grouping table; any rows mean this company groups
            ' others.
            If Not supCreateRecordset("SELECT * FROM SOLLERIO_EmpresaAgrupada", 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.paRecSomenteLeitura, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then
                locGeraAgrupado = 1
            Else
                ' Otherwise it scans every registered company and opens each one's database in
                ' turn. It stops at the first whose grouping table lists the current company code.
                If Not supCreateRecordset("Select * from RolEmpresas ", 0, glbDataBase,
                    glbDataBaseODBC, TipoRecordset.paRecSomenteLeitura, glbPlataforma, snpEmpresa) Then
                    Exit Sub
                End If
                Do While snpEmpresa.EOF = False
                    AbreDatabaseEmpresa(snpEmpresa("cdEmpresa").Value)
                    If Not supCreateRecordset("SELECT * FROM SOLLERIO_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & CType(glbCdEmpresa, String), 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.paRecSomenteLeitura, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    If snpWork.EOF = False Then
                        locGeraAgrupado = 2
                        Exit Do
                    End If
                    snpEmpresa.MoveNext()
                Loop

                ' The loop changed the global company connection, so the current company's
                ' database is reopened before anything else uses it.
                AbreDatabaseEmpresa(glbCdEmpresa)
                snpEmpresa.Close()

            End If

            If locGeraAgrupado = 2 Then
                Call supSMsgBox("A empresa atual já está agrupada.", vbExclamation)
                ' Sends Ctrl+F4 to close this child window, because a company that is already
                ' grouped must not generate on its own.
                SendKeys("^{F4}", False)
            End If

            glfcdUG = 0

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' locprivez makes the form clear only on the first paint, so later repaints leave user input
    ''' alone.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If Not locprivez Then
                locprivez = True
                Call supLimpaForm(Me.Form)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            snpProcesso.Close()
        Catch
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the text one character at a time. Accented vowels, ç, ñ, ý/ÿ and º/ª become plain
    ''' uppercase letters, and anything outside printable ASCII (32-126) becomes a space. The result
    ''' is uppercased and the length is unchanged; e.g. "Ação" + tab gives "ACAO ".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha)
        Dim locNovaLinha As String
        Dim locChar As String
        Dim I As Short
        For I = 1 To VBLibrary.VB6Methods.Len6(pLinha)
            On Error GoTo TrataErro
            On Error Resume Next
            locChar = Mid(pLinha, I, 1)
            Select Case locChar
                Case "á", "à", "â", "ä", "ã"
                    locChar = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    locChar = "A"
                Case "é", "è", "ê", "ë"
                    locChar = "E"
                Case "É", "È", "Ê", "Ë"
                    locChar = "E"
                Case "í", "ì", "î", "ï"
                    locChar = "I"
                Case "Í", "Ì", "Î", "Ï"
                    locChar = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    locChar = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    locChar = "O"
                Case "ú", "ù", "û", "ü"
                    locChar = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    locChar = "U"
                Case "ý", "ÿ"
                    locChar = "Y"
                Case "Ý"
                    locChar = "Y"
                Case "ç"
                    locChar = "C"
                Case "Ç"
                    locChar = "C"
                Case "ñ"
                    locChar = "N"
                Case "Ñ"
                    locChar = "N"
                Case "º"
                    locChar = "O"
                Case "ª"
                    locChar = "A"
                Case Else
                    If Asc(locChar) > 31 And Asc(locChar) < 127 Then
                        'permite
                    Else
                        locChar = " "
                    End If
            End Select
            locNovaLinha = locNovaLinha & locChar
        Next I

        funTiraAcentuacao = UCase(locNovaLinha)
        Exit Function
' On error the original text is returned unchanged after the message.
TrataErro:
        Call supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)
        funTiraAcentuacao = pLinha

    End Function

    ''' <summary>
    ''' Removes carriage return, line feed, backspace and tab from LocRegistro in place; unlike
    ''' funTiraAcentuacao it shortens the record rather than putting spaces in those positions.
    ''' </summary>
    Private Sub TiraEnter()
        Dim I As Short
        Dim locNovaLinha As String
        For I = 1 To VBLibrary.VB6Methods.Len6(LocRegistro)
            If Not (Mid(LocRegistro, I, 1) = Chr(13) Or Mid(LocRegistro, I, 1) = Chr(10) Or Mid(LocRegistro, I, 1) = Chr(8) Or Mid(LocRegistro, I, 1) = Chr(9)) Then
                locNovaLinha = locNovaLinha & Mid(LocRegistro, I, 1)
            End If
        Next I
        LocRegistro = locNovaLinha
    End Sub

    ''' <summary>
    ''' Returns -1 only when the date check passes and at least one export checkbox is ticked;
    ''' otherwise returns 0.
    ''' </summary>
    Private Function ValidaTela() As Short
        ValidaTela = 0
        ' The result of ConsisteData is compared with LocTemErro, and the body runs only when the
        ' two differ.
        If Not LocTemErro = ConsisteData("MskDtCompetencia") Then
            ' Stores the start month as a date on day 1, replacing the string form set elsewhere.
            locDtCompetencia = VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText)
            If chkPensionista.Value <> 1 And
                chkCargos.Value <> 1 And
                ChkFuncional.Value <> 1 And
                chkfolha.Value <> 1 And
                chkPessoal.Value <> 1 And
                chkDependentes.Value <> 1 And
                chkLotacao.Value <> 1 And
                chkClasseNivelFaixa.Value <> 1 And
                chkCodigoVanDes.Value <> 1 And
                chkVanDes.Value <> 1 Then

                Call supSMsgBox("Selecione algum arquivo!", vbExclamation)
            Else
                ValidaTela = -1
            End If
        End If
    End Function


End Class
