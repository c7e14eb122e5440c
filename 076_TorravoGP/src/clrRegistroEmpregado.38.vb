' Checks and pre-fills the employee registration form's date fields, plus its contract sequence
' and CI number, as focus enters or leaves each control. Most Leave handlers first pass the
' control through supValidaCampo and a modGPLIB date check, then exit early on blank text or on
' matrícula 999999. They then compare the value with the admission date, the payroll reference
' date or a paired field, warn through supSMsgBox and usually return focus with supVoltaCampo.
' Enter handlers fill blanks from related fields, such as the admission date, and sometimes switch
' SSTab1 to the tab that holds the field. Every handler catches its own exceptions and hands Err()
' to modRotinas.supTrataErro, so no failure leaves a handler.
Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Masked inputs that the handlers below read through Text and then clear, refill, disable or
    ''' return focus to.
    ''' </summary>
    Public WithEvents mskDtUltPerFerGoz As SUControls.ISUMask
    Public WithEvents mskDtOpcaoFgts As SUControls.ISUMask
    Public WithEvents mskdtPosseCargo As SUControls.ISUMask
    Public WithEvents mskdtCalcRescisao As SUControls.ISUMask
    Public WithEvents MskDtUltimoExame As SUControls.ISUMask
    Public WithEvents mskDtProximoExame As SUControls.ISUMask
    Public WithEvents mskNrCI As SUControls.ISUMask
    Public WithEvents mskdtInicioCipa As SUControls.ISUMask
    Public WithEvents mskdtFimCipa As SUControls.ISUMask

    ''' <summary>
    ''' Rejects a retirement date later than glfDtRef. The check continues whatever ValidaData
    ''' returns, so the IsDate6 test is what keeps CDate6 from being handed blank or partial text.
    ''' </summary>
    Public Sub mskDtAposentadoria_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskDtAposentadoria) Then Exit Sub
            modGPLIB.ValidaData(mskDtAposentadoria)
            ' Matrícula 999999 skips the range check here, as it does in several handlers below.
            If Val(mskCdMatricula.Text) = 999999 Then Exit Sub
            If VBLibrary.VB6Methods.IsDate6(mskDtAposentadoria.Text) AndAlso VBLibrary.VB6Methods.CDate6(mskDtAposentadoria.Text) > VBLibrary.VB6Methods.CDate6(glfDtRef) Then
                SULibrary.modSULIB.supSMsgBox("Data de Aposentadoria maior do que a data da folha.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskDtAposentadoria)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskdtCalcRescisao_Enter()
        Try
            SULibrary.modSULIB.supVoltaCampo(mskdtCalcRescisao)
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a rescission calculation date only when a rescission date exists, the calculation
    ''' date is at most one calendar month before the payroll date, and it is not before admission.
    ''' </summary>
    Public Sub mskdtCalcRescisao_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskdtCalcRescisao) Then Exit Sub
            modGPLIB.ValidaData(mskdtCalcRescisao)
            If mskdtCalcRescisao.Text = "" Then Exit Sub
            ' This tests mskDtRescisao, not the field being left. Without a rescission date the
            ' calculation date is wiped rather than focus being sent back.
            If Not VBLibrary.VB6Methods.IsDate6(mskDtRescisao.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data de Rescisão não informada.", 48)
                mskdtCalcRescisao.Clear()
                Exit Sub
            End If
            ' DateDiff6 with "m" counts month boundaries and ignores the day. A calculation date
            ' of 31 March against a payroll date of 1 May gives 2 and is rejected. 1 April against
            ' 31 May gives 1 and passes. A date after the payroll date gives a negative count and
            ' also passes.
            If VBLibrary.VB6VariantMethods.DateDiff6("m", mskdtCalcRescisao.Text, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
                SULibrary.modSULIB.supSMsgBox("Data só pode ser um Mês anterior da Folha.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskdtCalcRescisao)
                Exit Sub
            End If
            If mskDtAdmissao.Text <> "" AndAlso VBLibrary.VB6Methods.CDate6(mskdtCalcRescisao.Text) < VBLibrary.VB6Methods.CDate6(mskDtAdmissao.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data de Rescisão menor do que a Data de Admissão.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskdtCalcRescisao)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike most handlers here, this one stops when ValidaData fails. A valid concurso date is
    ''' copied into the posse date when that field is still blank.
    ''' </summary>
    Public Sub mskDtConcurso_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskDtConcurso) Then Exit Sub
            If Not modGPLIB.ValidaData(mskDtConcurso) Then Exit Sub
            If Val(mskCdMatricula.Text) = 999999 Then Exit Sub
            ' And evaluates both operands, and the handler exits only when the field is blank and
            ' chkConcursado is unchecked. A blank field with the box checked falls through to the
            ' IsDate6 failure, and focus goes to chkConcursado.
            If mskDtConcurso.Text = "" And chkConcursado.Value = 0 Then Exit Sub
            If Not VBLibrary.VB6Methods.IsDate6(mskDtConcurso.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data inválida " & mskDtConcurso.Text & ".", 48)
                SULibrary.modSULIB.supVoltaCampo(chkConcursado)
                Exit Sub
            End If
            If mskdtPosseCargo.Text = "" Then
                mskdtPosseCargo.Text = mskDtConcurso.Text
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The blank test comes before supValidaCampo, so an empty end date is accepted without any
    ''' further check. A start date must exist before an end date is compared.
    ''' </summary>
    Public Sub mskdtFimCipa_Leave()
        Try
            If mskdtFimCipa.Text = "" Then Exit Sub
            ' The CDate6 comparison below needs the start date to parse, so a missing start date
            ' sends focus there first.
            If Not VBLibrary.VB6Methods.IsDate6(mskdtInicioCipa.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data de Início não informada.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskdtInicioCipa)
                Exit Sub
            End If
            If Not SULibrary.modSULIB.supValidaCampo(mskdtFimCipa) Then Exit Sub
            modGPLIB.ValidaData(mskdtFimCipa)
            ' Only warns, with no supVoltaCampo, so the earlier end date stays in the field.
            If VBLibrary.VB6Methods.CDate6(mskdtFimCipa.Text) < VBLibrary.VB6Methods.CDate6(mskdtInicioCipa.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data de Fim menor que Data de Início.", 48)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The end-of-contract date must not fall before admission or before modComum.glbDtRef. Note
    ''' that this is a different reference global from the glfDtRef used elsewhere in these
    ''' handlers.
    ''' </summary>
    Public Sub mskdtFimContrato_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskdtFimContrato) Then Exit Sub
            If Not SULibrary.modSULIB.supCampoPreenchido(mskdtFimContrato) Then Exit Sub
            If Not modGPLIB.ValidaData(mskdtFimContrato) Then Exit Sub
            If mskdtFimContrato.Text = "" Then Exit Sub
            If Val(mskCdMatricula.Text) = 999999 Then Exit Sub
            ' The dates are compared as "yyyy/mm/dd" strings, and zero padding makes text order
            ' match date order. In the same year, 2 March formats with "/03/02" and 11 January
            ' with "/01/11", and "03" sorts after "01".
            If VBLibrary.VB6Methods.Format6(mskdtFimContrato.Text, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm/dd", 0, 0) Then
                SULibrary.modSULIB.supSMsgBox("A Data de Fim de Contrato não pode ser menor que a Data de Admissão.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskdtFimContrato)
                Exit Sub
            End If
            If VBLibrary.VB6Methods.Format6(mskdtFimContrato.Text, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "yyyy/mm/dd", 0, 0) Then
                SULibrary.modSULIB.supSMsgBox("A Data de Fim de Contrato não pode ser menor que Data da Folha.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskDtAdmissao)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the mirror of the end-date check, so the start-after-end warning appears whichever
    ''' of the two dates is typed last. It is skipped while the end date is still not a valid date.
    ''' </summary>
    Public Sub mskdtInicioCipa_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskdtInicioCipa) Then Exit Sub
            If mskdtInicioCipa.Text = "" Then Exit Sub
            modGPLIB.ValidaData(mskdtInicioCipa)
            If VBLibrary.VB6Methods.IsDate6(mskdtFimCipa.Text) AndAlso VBLibrary.VB6Methods.CDate6(mskdtInicioCipa.Text) > VBLibrary.VB6Methods.CDate6(mskdtFimCipa.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data Fim menor que Data Início.", 48)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the vínculo code is positive and LeituraVinculoEmpregaticio returns True, a blank FGTS
    ''' option date is seeded from the admission date. Otherwise the field is cleared and disabled,
    ''' so the option date only exists for those vínculos.
    ''' </summary>
    Public Sub mskDtOpcaoFgts_Enter()
        Try
            If Val(mskCdVinculoEmpregaticio.Text) > 0 AndAlso LeituraVinculoEmpregaticio(CStr(Val(mskCdVinculoEmpregaticio.Text))) Then
                If mskDtOpcaoFgts.Text = "" AndAlso VBLibrary.VB6Methods.IsDate6(mskDtAdmissao.Text) Then
                    mskDtOpcaoFgts.Text = mskDtAdmissao.Text
                    ' The cdCategoriaTrabalhador value fetched through BuscaDescricao decides the
                    ' seed. Category 4 always gets its fixed date, replacing the admission date
                    ' that was just copied in.
                    If Val(modComum.BuscaDescricao("VinculoEmpregaticio", mskCdVinculoEmpregaticio.Text, "cdVinculoEmpregaticio", "cdCategoriaTrabalhador", "")) = 4 Then
                        mskDtOpcaoFgts.Text = "22/01/1998"
                    ElseIf VBLibrary.VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm/dd", 0, 0) < "1967/01/01" Then
                        mskDtOpcaoFgts.Text = "01/01/1967"
                    End If
                End If
            Else
                mskDtOpcaoFgts.Clear()
                mskDtOpcaoFgts.Enabled = False
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A non-blank value must be a date, no earlier than admission and no earlier than its
    ''' category's floor. On a floor breach the floor date is written into the field before focus is
    ''' returned. A blank value is an error only when the vínculo condition from the Enter handler
    ''' holds.
    ''' </summary>
    Public Sub mskDtOpcaoFgts_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskDtOpcaoFgts) Then Exit Sub
            modGPLIB.ValidaData(mskDtOpcaoFgts)
            If mskDtOpcaoFgts.Text <> "" Then
                If Not VBLibrary.VB6Methods.IsDate6(mskDtOpcaoFgts.Text) Then
                    SULibrary.modSULIB.supSMsgBox("Data de Opção do FGTS inválida " & mskDtOpcaoFgts.Text & ".", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskDtOpcaoFgts)
                    Exit Sub
                End If
                If mskDtAdmissao.Text <> "" AndAlso VBLibrary.VB6Methods.CDate6(mskDtOpcaoFgts.Text) < VBLibrary.VB6Methods.CDate6(mskDtAdmissao.Text) Then
                    SULibrary.modSULIB.supSMsgBox("Data de Opção do FGTS menor que Data de Admissão.", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskDtOpcaoFgts)
                    Exit Sub
                End If
                ' Category 4 is checked only against its own floor. The general floor sits in the
                ' ElseIf and applies to every other category.
                If Val(modComum.BuscaDescricao("VinculoEmpregaticio", mskCdVinculoEmpregaticio.Text, "cdVinculoEmpregaticio", "cdCategoriaTrabalhador", "")) = 4 Then
                    If VBLibrary.VB6Methods.Format6(mskDtOpcaoFgts.Text, "yyyy/mm/dd", 0, 0) < "1998/01/22" Then
                        SULibrary.modSULIB.supSMsgBox("Data de Opção do FGTS não pode ser menor que 22/01/1998." & vbCr & Space(13) & " Categoria Trabalhador 004, Lei 9601/98.", 48)
                        mskDtOpcaoFgts.Text = "22/01/1998"
                        SULibrary.modSULIB.supVoltaCampo(mskDtOpcaoFgts)
                        Exit Sub
                    End If
                ElseIf VBLibrary.VB6Methods.Format6(mskDtOpcaoFgts.Text, "yyyy/mm/dd", 0, 0) < "1967/01/01" Then
                    SULibrary.modSULIB.supSMsgBox("Data de Opção do FGTS não pode ser menor que 01/01/1967." & vbCr & Space(13) & " Data de Instituição do FGTS.", 48)
                    mskDtOpcaoFgts.Text = "01/01/1967"
                    SULibrary.modSULIB.supVoltaCampo(mskDtOpcaoFgts)
                    Exit Sub
                End If
            ElseIf Val(mskCdVinculoEmpregaticio.Text) > 0 AndAlso LeituraVinculoEmpregaticio(CStr(Val(mskCdVinculoEmpregaticio.Text))) Then
                SULibrary.modSULIB.supSMsgBox("Data de Opção do FGTS é obrigatória para o Vínculo " & mskCdVinculoEmpregaticio.Text & ".", 48)
                modRotinasForms.TrocaTab(SSTab1, 2)
                SULibrary.modSULIB.supVoltaCampo(mskDtOpcaoFgts)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For an "Estatutário" regime, the posse date is required and must not precede the nomeação
    ''' date, compared as "yyyymmdd" text. After that, a blank date is allowed unless chkConcursado
    ''' is checked.
    ''' </summary>
    Public Sub mskdtPosseCargo_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskdtPosseCargo) Then Exit Sub
            If Val(mskCdMatricula.Text) = 999999 Then Exit Sub
            If lbltpRegimeContrato.Caption = "Estatutário" Then
                ' Or evaluates both sides, and blank text already fails IsDate6, so the second
                ' test adds nothing to the result.
                If Not VBLibrary.VB6Methods.IsDate6(mskdtPosseCargo.Text) Or mskdtPosseCargo.Text = "" Then
                    SULibrary.modSULIB.supSMsgBox("Data da Posse deve ser informada!", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskdtPosseCargo)
                    Exit Sub
                End If
                If VBLibrary.VB6Methods.Format6(mskdtPosseCargo.Text, "yyyymmdd", 0, 0) < VBLibrary.VB6Methods.Format6(mskdtNomeacao.Text, "yyyymmdd", 0, 0) Then
                    SULibrary.modSULIB.supSMsgBox("Data da Posse deve ser maior ou igual a data de nomeação!", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskdtPosseCargo)
                    Exit Sub
                End If
            End If
            ' An invalid posse date here is overwritten with the concurso date, and focus goes to
            ' chkConcursado instead of staying on this field.
            If mskdtPosseCargo.Text = "" And chkConcursado.Value = 0 Then Exit Sub
            If Not VBLibrary.VB6Methods.IsDate6(mskdtPosseCargo.Text) Then
                mskdtPosseCargo.Text = mskDtConcurso.Text
                SULibrary.modSULIB.supVoltaCampo(chkConcursado)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The next exam date must not precede the last exam date. This only warns, leaving focus where
    ''' it is.
    ''' </summary>
    Public Sub mskDtProximoExame_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskDtProximoExame) Then Exit Sub
            modGPLIB.ValidaData(mskDtProximoExame)
            If mskDtProximoExame.Text = "" Then Exit Sub
            If MskDtUltimoExame.Text <> "" AndAlso VBLibrary.VB6Methods.CDate6(mskDtProximoExame.Text) < VBLibrary.VB6Methods.CDate6(MskDtUltimoExame.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data do próximo exame não pode ser menor do que a data do último exame.", 48)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An invalid last-exam date only warns. The ordering check and the payroll-date check run only
    ''' when a next-exam date is filled, so a lone last-exam date is never compared with glfDtRef.
    ''' </summary>
    Public Sub MskDtUltimoExame_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(MskDtUltimoExame) Then Exit Sub
            modGPLIB.ValidaData(MskDtUltimoExame)
            If MskDtUltimoExame.Text = "" Then Exit Sub
            If Not VBLibrary.VB6Methods.IsDate6(MskDtUltimoExame.Text) Then
                SULibrary.modSULIB.supSMsgBox("Data do último exame inválida.", 48)
                Exit Sub
            End If
            If mskDtProximoExame.Text <> "" Then
                If VBLibrary.VB6Methods.CDate6(MskDtUltimoExame.Text) > VBLibrary.VB6Methods.CDate6(mskDtProximoExame.Text) Then
                    SULibrary.modSULIB.supSMsgBox("Data do último exame não pode ser maior do que a data próximo exame.", 48)
                    Exit Sub
                End If
                If VBLibrary.VB6Methods.CDate6(MskDtUltimoExame.Text) > VBLibrary.VB6Methods.CDate6(glfDtRef) Then
                    SULibrary.modSULIB.supSMsgBox("Data maior do que a Data da Folha.", 48)
                    SULibrary.modSULIB.supVoltaCampo(MskDtUltimoExame)
                End If
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With chkInFerias checked and no valid date yet, the vacation period start is seeded from the
    ''' admission date.
    ''' </summary>
    Public Sub mskDtUltPerFerGoz_Enter()
        Try
            If Val(mskCdMatricula.Text) = 999999 Then Exit Sub
            If chkInFerias.Value <> 0 AndAlso Not VBLibrary.VB6Methods.IsDate6(mskDtUltPerFerGoz.Text) AndAlso VBLibrary.VB6Methods.IsDate6(mskDtAdmissao.Text) Then
                mskDtUltPerFerGoz.Text = mskDtAdmissao.Text
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A filled date earlier than admission switches to tab 5 but leaves focus alone. A blank date
    ''' with chkInFerias checked also returns focus to the field.
    ''' </summary>
    Public Sub mskDtUltPerFerGoz_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskDtUltPerFerGoz) Then Exit Sub
            modGPLIB.ValidaData_Suplementar(mskDtUltPerFerGoz, "", True)
            ' This compares text with "999999" rather than Val, unlike the matrícula tests in the
            ' other date handlers.
            If mskCdMatricula.Text = "999999" Then Exit Sub
            If mskDtUltPerFerGoz.Text <> "" Then
                If VBLibrary.VB6Methods.Format6(mskDtAdmissao.Text, "yyyy/mm/dd", 0, 0) > VBLibrary.VB6Methods.Format6(mskDtUltPerFerGoz.Text, "yyyy/mm/dd", 0, 0) Then
                    SULibrary.modSULIB.supSMsgBox("Data do início do período deve ser maior que Data de Admissão.", 48)
                    modRotinasForms.TrocaTab(SSTab1, 5)
                End If
            ElseIf chkInFerias.Value <> 0 Then
                SULibrary.modSULIB.supSMsgBox("Data do início do período de férias inválida.", 48)
                modRotinasForms.TrocaTab(SSTab1, 5)
                SULibrary.modSULIB.supVoltaCampo(mskDtUltPerFerGoz)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blank text is set to "0" before supValidaCampo runs. Categories 5, 11 and 13 need a non-zero
    ''' CI number. For the others, a zero value ends as "0", and any other value must pass
    ''' supValidaPis.
    ''' </summary>
    Public Sub mskNrci_Leave()
        Try
            If mskNrCI.Text = "" Then
                mskNrCI.Text = "0"
            End If
            If Not SULibrary.modSULIB.supValidaCampo(mskNrCI) Then Exit Sub
            ' The return value is discarded. The category test that follows reads
            ' glfcdCategoriaTrabalhador right after this call.
            LeituraVinculoEmpregaticio(CStr(Val(mskCdVinculoEmpregaticio.Text)))
            If (glfcdCategoriaTrabalhador = 5 Or glfcdCategoriaTrabalhador = 11 Or glfcdCategoriaTrabalhador = 13) AndAlso Val(mskNrCI.Text) = 0 Then
                SULibrary.modSULIB.supSMsgBox("Informe o Número do Contribuinte Individual do INSS para esta Categoria do Trabalhador.", 48)
                modRotinasForms.TrocaTab(SSTab1, 5)
                SULibrary.modSULIB.supVoltaCampo(mskNrCI)
                Exit Sub
            End If
            ' This normalises zero-valued text such as "000" to "0", since Val gives 0, and
            ' accepts it.
            If mskNrCI.Text = "" Or Val(mskNrCI.Text) = 0 Then
                mskNrCI.Text = "0"
                Exit Sub
            End If
            If mskNrCI.Text = "0" Then Exit Sub
            If Not modGPLIB.supValidaPis(mskNrCI.Text) Then
                SULibrary.modSULIB.supSMsgBox("Número do CI inválido.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskNrCI)
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The contract sequence starts at 1: blank or "0" is replaced on entry, and again on leave in
    ''' case the text was changed in between.
    ''' </summary>
    Public Sub mskSqContrato_Enter()
        Try
            If mskSqContrato.Text = "" Then
                mskSqContrato.Text = "1"
            End If
            If mskSqContrato.Text = "0" Then
                mskSqContrato.Text = "1"
            End If
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub msksqContrato_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskSqContrato) Then Exit Sub
            If mskCdMatricula.Text = "999999" Then Exit Sub
            If mskSqContrato.Text = "" Then
                mskSqContrato.Text = "1"
            End If
            If mskSqContrato.Text = "0" Then
                mskSqContrato.Text = "1"
            End If
            ' The hourglass shows while LeituraFuncionarioPeloContrato runs, and the default
            ' cursor is restored afterwards.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' AndAlso means Frame2.Enabled is read only after the lookup returns True. Focus then
            ' moves to the admission date.
            If LeituraFuncionarioPeloContrato() AndAlso Frame2.Enabled Then
                SULibrary.modSULIB.supVoltaCampo(mskDtAdmissao)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub
End Class
