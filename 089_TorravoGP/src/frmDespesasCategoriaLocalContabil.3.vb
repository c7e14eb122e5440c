' Handles leaving and looking up the exercise month/year and the verba (event) fields of the
' accounting-category form. msknrAnoExercicio_Leave loads the ICTipo row for the chosen period
' into snpTipoIntegracao and uses it to set the save button, the category mask and the reference
' mode. mskcdVerba_Leave then reads that row's year and month to find the verba and its economic
' category, so the period must be set before a verba is entered. Each rejection shows a message,
' re-enables the field and sends focus back to it.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDespesasCategoriaLocalContabil
    Inherits frmBase

    ''' <summary>
    ''' Checks the typed verba against IcEvento joined to ICCategoriaEconomica for the current
    ''' period, fills the category and description labels, then calls CarregaDados unless the verba
    ''' matches loccdVerbaAnt.
    ''' </summary>
    Private Sub mskcdVerba_Leave() Handles mskcdVerba.Leave

        Try

            If supValidaCampo(mskcdVerba) = False Then Exit Sub

            ' A blank verba is allowed without a message when focus is moving to btnCategoria2, so
            ' that button can still be used.
            If Trim(mskcdVerba.Text) = "" And ActiveControl6 Is btnCategoria2 Then Exit Sub

            If Trim(mskcdVerba.Text) = "" Then

                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                mskcdVerba.Enabled = True
                lblDescVerba.Enabled = True
                btnCategoria2.Enabled = True
                If ActiveControl6 Is mskcdVerba = False Then supVoltaCampo(mskcdVerba)
                Exit Sub

            End If

            glbSQL = "SELECT Distinct cdEvento, dsEvento, IcEvento.cdCategoriaEconomica, dsCategoriaEconomica, cdTipoDespesa, cdReferencia FROM IcEvento,ICCategoriaEconomica "
            glbSQL = glbSQL & "  where ICCategoriaEconomica.cdCategoriaEconomica = IcEvento.cdCategoriaEconomica"
            glbSQL = glbSQL & "    and ICCategoriaEconomica.nrAnoExercicio = " & snpTipoIntegracao!nrAnoExercicio.Value
            glbSQL = glbSQL & "    and ICCategoriaEconomica.nrMesExercicio = " & snpTipoIntegracao!nrMesExercicio.Value
            glbSQL = glbSQL & "    and IcEvento.nrAnoExercicio = ICCategoriaEconomica.nrAnoExercicio"
            glbSQL = glbSQL & "    and IcEvento.nrMesExercicio = ICCategoriaEconomica.nrMesExercicio"
            glbSQL = glbSQL & "    and cdEvento = " & Val(mskcdVerba.Text)

            ' If a category is already typed, only that category's row is matched; single quotes
            ' are doubled so the text stays inside the SQL literal.
            If Trim(mskcdCategoria.Text) <> "" Then
                glbSQL = glbSQL & "    and IcEvento.cdCategoriaEconomica = '" & Replace(Trim(mskcdCategoria.Text), "'", "''") & "'"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF = False Then
                ' Types 5 and 45 are refused only when the exercise year is 2013 or later; the
                ' same verba in 2012 passes.
                If (Val(glbSnapShot!cdTipoDespesa.Value) = 5 Or Val(glbSnapShot!cdTipoDespesa.Value) = 45) And _
                    snpTipoIntegracao!nrAnoExercicio.Value >= 2013 Then

                    supSMsgBox("Verba com Tipo de Registro 5 ou 45 inválido para períodos a partir do exercício de 2013.", 48)
                    btnCategoria2.Enabled = True
                    mskcdVerba.Enabled = True
                    supVoltaCampo(mskcdVerba)
                    Exit Sub
                End If
                ' With exactly one row and a zero reference, the category and reference fields are
                ' locked. Setting loccdVerbaAnt to 0 keeps the check near the end from skipping
                ' CarregaDados for any nonzero verba.
                If glbSnapShot.RecordCount = 1 And Val(glbSnapShot("cdReferencia").Value) = 0 Then
                    mskcdCategoria.Text = glbSnapShot("dsCategoriaEconomica").Value
                    mskcdReferencia.Text = glbSnapShot("cdReferencia").Value
                    mskcdCategoria.Enabled = False
                    mskcdReferencia.Enabled = False
                    loccdVerbaAnt = 0
                ElseIf locSplit(0) = "" And glbSnapShot.RecordCount > 1 Then
                    mskcdVerba.Enabled = True
                    supVoltaCampo(mskcdVerba)
                    mskcdCategoria_verba()
                    VB6Methods.DoEvents6()
                    If tgrnrCampo.Rows = 0 And Val(mskcdVerba.Text) > 0 Then
                        CarregaDados()
                    End If
                    Exit Sub
                End If
                ' All other cases take the first row. Slots 0 to 4 and 6 hold category code,
                ' expense type, event code, event description, category description and reference.
                ReDim locSplit(6)
                locSplit(0) = glbSnapShot!cdCategoriaEconomica.Value
                locSplit(1) = glbSnapShot!cdTipoDespesa.Value
                locSplit(2) = glbSnapShot!cdEvento.Value
                locSplit(3) = glbSnapShot!dsEvento.Value
                locSplit(4) = glbSnapShot!dsCategoriaEconomica.Value
                locSplit(6) = glbSnapShot!cdReferencia.Value
            Else
                supSMsgBox("Verba não cadastrada.", 48)
                mskcdVerba.Enabled = True
                supVoltaCampo(mskcdVerba)
                Exit Sub

            End If
            mskcdVerba.Text = locSplit(2)

            mskcdCategoria.Text = locSplit(0)
            ' A category code above zero gives "event description - category code - category
            ' description". Otherwise the event code is padded to four digits, e.g. 7 becomes
            ' "0007 - description".
            If Val(locSplit(0)) > 0 Then

                lblDescVerba.Caption = locSplit(3) & " - " & locSplit(0) & " - " & locSplit(4)

            Else
                lblDescVerba.Caption = VB6Methods.Format6(locSplit(2), "0000", 0, 0) & " - " & locSplit(3)

            End If

            ' For type 45 the caption is fixed text. Any other type takes its description from
            ' ICEstructuraLancamentoCodigo through BuscaDescricao_2.
            If locSplit(1) <> "45" Then
                lblTipoDespesa.Caption = locSplit(1) & "-" & BuscaDescricao_2("ICEstruturaLancamentoCodigo", "2", "cdNivelEstruturaLancamento", locSplit(1), "cdCodigoNivel", "dsCodigoNivel")
            Else
                lblTipoDespesa.Caption = "45-Receita (5) UG Prefeitura e (4) UG Local Contábil"
            End If

            ' If the verba is unchanged since the last load, the fields stay editable and data is
            ' not reloaded.
            If loccdVerbaAnt = Val(mskcdVerba.Text) Then Exit Sub
            If Trim(mskcdVerba.Text) <> "" Then
                mskcdVerba.Enabled = False
                lblDescVerba.Enabled = False
            End If

            CarregaDados()

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup by filling the global glb settings that supConsultaTabela reads.
    ''' Afterwards glbItemSelect holds the chosen MesAno value, or is empty when nothing was picked.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles msknrAnoExercicio.ButtonClick

        Try

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Mês e Ano] [Situação]"
            glbRetorno = "MesAno"
            ' Right(..., 7) gives a zero-padded MM/YYYY. Month 3 of 2014 yields "03/2014", and
            ' month 11 yields "011/2014", trimmed to "11/2014". Newest periods are listed first.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao from ICTipo"
            glbSQL = glbSQL & " order by nrAnoExercicio Desc, nrMesExercicio Desc"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                msknrAnoExercicio.Text = VB6Methods.Format6(glbItemSelect, "MMYYYY", 0, 0)
                ' The TAB moves focus off the field, which fires msknrAnoExercicio_Leave to
                ' validate the chosen period.
                SendKeys("{TAB}", False)
            Else
                msknrAnoExercicio.Enabled = True
                supVoltaCampo(msknrAnoExercicio)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the period and loads its ICTipo row into snpTipoIntegracao, which the verba lookup
    ''' and the rest of the form read.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles msknrAnoExercicio.Leave

        Try
            If supValidaCampo(msknrAnoExercicio) = False Then Exit Sub

            If Trim(msknrAnoExercicio.Text) = "" Then

                VB6Methods.DoEvents6()
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                msknrAnoExercicio.Enabled = True
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub

            End If

            ' Year and month are taken separately from the formatted MM/YYYY text.
            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpTipoIntegracao) Then Exit Sub


            ' In the MM/YYYY text, characters 4 to 7 are the year, so this checks the year alone
            ' against 1753 and 2512.
            If Mid(msknrAnoExercicio.FormattedText, 4, 4) < 1753 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 02/1753 (" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", 48)
                msknrAnoExercicio.Enabled = True
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            If Mid(msknrAnoExercicio.FormattedText, 4, 4) > 2512 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", 48)
                msknrAnoExercicio.Enabled = True
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            If snpTipoIntegracao.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado!", 48)
                msknrAnoExercicio.Enabled = True
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub

            End If

            If IsNull(snpTipoIntegracao!INSITUACAO.Value) = True Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", 48)
                msknrAnoExercicio.Enabled = True
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' Periods with status F or E can be viewed but not saved.
            If snpTipoIntegracao!INSITUACAO.Value = "F" Or snpTipoIntegracao!INSITUACAO.Value = "E" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            glfMascaraCE = snpTipoIntegracao!dsMascaraCatEconomica.Value
            mskcdCategoria.Mask = funTrocaMascaraporPonto(glfMascaraCE)
            ' The width grows with the mask. A 12-character mask gives 12 * 80 + 2000 = 2960.
            mskcdCategoria.Width = VB6Methods.Len6(mskcdCategoria.Mask) * 80 + 2000

            ' Dots are ignored when deciding whether the mask fits 18. A longer mask uses its full
            ' length, dots included, e.g. 20.
            If VB6Methods.Len6(Replace(glfMascaraCE, ".", "")) <= 18 Then
                locTamCEConsulta = "18"
            Else
                locTamCEConsulta = VB6Methods.Len6(glfMascaraCE)
            End If

            ' inReferencia selects how the reference field is labelled. locCampoRef and
            ' locDescCRef hold a column name and a bracketed header with trailing spaces, in the
            ' same space-separated form as glbCampo and glbNomeColunas. Blank clears both and
            ' disables the field; any other value leaves them as they were.
            If Trim(snpTipoIntegracao!inReferencia.Value) = "" Then
                mskcdReferencia.Caption = "Referência:"
                mskcdReferencia.Enabled = False
                locCampoRef = ""
                locDescCRef = ""
            ElseIf snpTipoIntegracao!inReferencia.Value = "V" Then
                mskcdReferencia.Caption = "Vínculo:"
                locCampoRef = "cdReferencia "
                locDescCRef = "[Vínculo] "
            ElseIf snpTipoIntegracao!inReferencia.Value = "I" Then
                mskcdReferencia.Caption = "Indicador:"
                locCampoRef = "cdReferencia "
                locDescCRef = "[Indicador] "
            End If


            sbbButtonBar.ButtonEnabled("Imprime") = True

            ' Once a period is accepted the field is locked, so the loaded snpTipoIntegracao stays
            ' in step with what is shown.
            If Trim(msknrAnoExercicio.Text) <> "" Then msknrAnoExercicio.Enabled = False
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Hides the Picture1 panel.
    ''' </summary>
    Private Sub ocxFocusButton1_Click() Handles ocxFocusButton1.Click
        Try

            Picture1.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
