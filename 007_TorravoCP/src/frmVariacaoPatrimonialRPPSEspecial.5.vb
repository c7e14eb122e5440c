' Writes rows of the patrimonial-variation spreadsheet report and handles the month selectors and
' report type on the form. The revenue and debit helpers each read the current record of a shared
' recordset (snpReceita or snpContabil1) and write cells at the shared row locLinhaXLS. They add
' to form-level running totals and divide printed values by locValor. Account descriptions come
' from QueryContacontabil lookups. The final-month spin handlers also pull the initial month down
' when the final month drops below it.
Imports System.Math
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6Label
Imports VBLibrary.VB6Frame
Imports VBLibrary.VB6CheckBox
Imports VBLibrary.VB6TextBox
Imports VBLibrary.VB6CommandButton
Imports VBLibrary.VB6ImageList
Imports VBLibrary.VB8ComboBox.ArrayListA
Imports SULibrary.modSUEXCEL.enuIndiceCores
Imports VBLibrary.VB8ComboBox
Imports VBLibrary.VB6Methods
Imports SUControls
Imports VBLibrary
Imports VBLibrary.FileSystem
Imports SULibrary

Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints one intra-budget current-revenue row for the current snpReceita record. When Nivel1
    ''' changes, it prints a category heading and resets the deduction flag and deduction total.
    ''' When deductions are enabled, a Nivel2 above 500 is labelled through funBuscaDedutora and
    ''' added to locVlDeducao.
    ''' </summary>
    Private Sub ReceitaCorrenteIntra()
        If locCatReceita <> snpReceita.Fields("Nivel1").Value Then
            locCatReceita = snpReceita.Fields("Nivel1").Value
            supXLSImprimeCelula("Receitas Correntes - Intra-orçamentárias", locLinhaXLS, 1, "E", locFonteXLS)
            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
            supXLSPulaLinha(1, locLinhaXLS)
            locImprimiuDedutora = False
            locVlDeducao = 0
        End If
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And snpReceita.Fields("Nivel2").Value > 500 Then
            supXLSImprimeCelula(funBuscaDedutora(snpReceita.Fields("Nivel2").Value), locLinhaXLS, 1, "E", locFonteXLS)
            locVlDeducao += snpReceita.Fields("vlReceita").Value
        Else
            supXLSImprimeCelula(funBuscaCatEconomica(snpReceita.Fields("Nivel1").Value, snpReceita.Fields("Nivel2").Value), locLinhaXLS, 1, "E", locFonteXLS)
        End If
        ' The amount is scaled by locValor, so 1500000 with locValor 1000 prints as 1500.
        supXLSImprimeCelula(snpReceita.Fields("vlReceita").Value / locValor, locLinhaXLS, 2, "D", locFonteXLS, 0, "", 0, 0, "", locMascara)
        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
        locTotalRecCorrenteIntra += snpReceita.Fields("vlReceita").Value
        locSomaCorIntra += snpReceita.Fields("vlReceita").Value
        ' Peeks at the next record: if it is the first deduction of the same category, prints the
        ' "Soma" subtotal and the deduction heading. MovePrevious then restores the cursor so the
        ' caller's loop is not shifted; at EOF it steps back onto the last record.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            snpReceita.MoveNext()
            If Not snpReceita.EOF Then
                ' locImprimiuDedutora keeps the subtotal and heading to one print per category
                ' until the next category heading resets it.
                If snpReceita.Fields("Nivel1").Value = locCatReceita And snpReceita.Fields("Nivel2").Value > 500 And Not locImprimiuDedutora Then
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
                    supXLSPulaLinha(1, locLinhaXLS)
                    supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS)
                    supXLSImprimeCelula(locSomaCorIntra / locValor, locLinhaXLS, 2, "D", locFonteXLS, 0, "", 0, 0, "", locMascara)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
                    supXLSPulaLinha(1, locLinhaXLS)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
                    supXLSImprimeCelula("(-)Dedução das Receitas", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 2)
                    locImprimiuDedutora = True
                End If
            End If
            snpReceita.MovePrevious()
        End If
    End Sub

    ''' <summary>
    ''' Opens snpNivelContabil for the numeric level in locNivelContabil, which TrataDebito reads
    ''' right after calling this.
    ''' </summary>
    Private Sub BuscaNivelContabil()
        Dim DAO_ABR As Short
        glbSQL = "SELECT dsContaContabil AS locDsContaContabil FROM QueryContacontabil"
        glbSQL = glbSQL & " Where cdNivelContabil = " & Val(locNivelContabil)
        DAO_ABR = supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTypeTable.tbDyn, glbPlataforma, snpNivelContabil)
    End Sub

    Private Function funBuscaNivelContabil(ByVal parNivel As String) As String
        Dim DAO_ABR As Short
        glbSQL = "SELECT dsContaContabil FROM QueryContacontabil"
        ' Quotes are doubled and the code is right-padded with zeros to locNumeroPosicoesMascara
        ' characters, e.g. "312" with 9 positions becomes "312000000".
        glbSQL = glbSQL & " Where cdNivelContabil = '" & Replace(parNivel, "'", "''") & String6(locNumeroPosicoesMascara - Len6(parNivel), "0") & "'"
        DAO_ABR = supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTypeTable.tbDyn, glbPlataforma)
        ' The description is trimmed and cut to 45 characters, or is a single space when no row
        ' matches; if the recordset is not created, nothing is assigned and the function returns
        ' its default.
        If DAO_ABR = True Then
            If Not glbSnapShot.EOF Then
                funBuscaNivelContabil = Strings.Left(Trim(glbSnapShot.Fields("dsContaContabil").Value), 45)
            Else
                funBuscaNivelContabil = " "
            End If
            glbSnapShot.Close()
        End If
    End Function


    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        ' Values above 12 are clamped to 12 and the month never goes below 1.
        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        ElseIf Val(mskdtMesFinal.Text) > 1 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) - 1
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If
        ' The period text is refreshed after every final-month change.
        lblDsMesExtenso.Caption = funPeriodoExtenso(Val(mskdtMesInicial.Text), Val(mskdtMesFinal.Text), "de")
    End Sub

    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
        If Val(mskdtMesFinal.Text) < 12 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) + 1
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If
        lblDsMesExtenso.Caption = funPeriodoExtenso(Val(mskdtMesInicial.Text), Val(mskdtMesFinal.Text), "de")

    End Sub

    ''' <summary>
    ''' These initial-month handlers only keep the value within 1 to 12; they neither compare it
    ''' with the final month nor refresh the period label.
    ''' </summary>
    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
        End If

    End Sub

    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
        End If
    End Sub

    ''' <summary>
    ''' Prints at most one debit row, and only when the first four digits of cdConta equal
    ''' locNivel2. The cursor advances only when a row is printed, so repeated calls walk matching
    ''' records; locPar shifts the columns.
    ''' </summary>
    Private Sub TrataDebito()
        If Not snpContabil1.EOF Then
            locPar += 1
            If Val(Mid(snpContabil1.Fields("cdConta").Value, 1, 4)) = locNivel2 Then
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
                ' Ten zeros are appended before Val, so "5211" becomes 52110000000000 for the
                ' level lookup.
                locNivelContabil = Val(snpContabil1.Fields("cdConta").Value & "0000000000")
                BuscaNivelContabil()
                supXLSImprimeCelula(snpNivelContabil.Fields("locdsContaContabil"), locLinhaXLS, locPar + 1, "E", locFonteXLS)
                supXLSImprimeCelula(If(IsNull(snpContabil1.Fields("vlSaldo").Value), 0, snpContabil1.Fields("vlSaldo")) / locValor,
                      locLinhaXLS, locPar + 2, "D", locFonteXLS, 0, "", 0, 0, "", locMascara)
                locVlCalculo1 += If(IsNull(snpContabil1.Fields("vlSaldo").Value), 0, snpContabil1.Fields("vlSaldo").Value)
                ' Codes below 5219 (e.g. 5211) go to the mutation total, others (e.g. 5221) to
                ' other debits.
                If Val(Mid(snpContabil1.Fields("cdConta").Value, 1, 4)) < 5219 Then
                    locVlMutacaoDebito += If(IsNull(snpContabil1.Fields("vlSaldo").Value), 0, snpContabil1.Fields("vlSaldo").Value)
                Else
                    locVlOutrosDebito += If(IsNull(snpContabil1.Fields("vlSaldo").Value), 0, snpContabil1.Fields("vlSaldo").Value)
                End If
                snpContabil1.MoveNext()
            End If
        End If
        ' locPar is reset and the row advanced even when nothing was printed.
        locPar = 1
        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, 2, 4)
        supXLSPulaLinha(1, locLinhaXLS)
    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
        ' The form is loaded before its caption is set; option texts other than the two handled
        ' leave the caption as it was.
        Load6(Me)
        If txtTipoOpcao.Text = "Anexo 15" Then
            Me.Caption = "Anexo 15 - Demonstração das Variações Patrimoniais"
        ElseIf txtTipoOpcao.Text = "Variacao RPPS" Then
            Me.Caption = "Demonstração das Variações Patrimoniais"
        End If
    End Sub
End Class
