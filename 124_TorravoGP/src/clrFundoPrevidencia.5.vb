' Validates the verba codes typed into the pension-fund form's masked fields mskcdVerba6 to
' mskcdVerba12, one handler per field, as each field is left. Each handler runs its rules in a
' fixed order and stops at the first failure, which shows a message through supSMsgBox and sends
' focus back through supVoltaCampo. The rules read shared form state: mskcdFundoPrevidencia
' decides which category and range apply, and the texts of mskcdVerba5 to mskcdVerba7 are used for
' duplicate checks. The global glbParametro is overwritten by the handlers for fields 6 and 7, so
' its earlier value is never kept.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFundoPrevidencia
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Supplies FundoPrevidenciaCritica, which only mskCdVerba7_Leave calls in this file, so the
    ''' field must hold an instance before field 7 is left.
    ''' </summary>
    Private WithEvents glfclseSocialRubrica As clseSocialRubrica



    ''' <summary>
    ''' Checks field 6 in this order: registered, category, code range by fund type, not a link
    ''' destination, not repeated in fields 5 or 7, and not tied to a different fund.
    ''' </summary>
    Public Sub mskCdVerba6_Leave()
        If supValidaCampo(mskcdVerba6) = False Then Exit Sub

        Dim lrsRSTemp As DAORecordset
        Dim lstrSql As String

        'verifica se o primeiro campo está preenchido
        If supCampoPreenchido(mskcdVerba6) = False Then
            ' A blank field clears its description and passes without any other check.
            mskcdVerba6.Description = ""

            'Não habilita os demais campos
            Exit Sub
        End If

        'Pesquisa se Verba está cadastrada
        mskcdVerba6.Description = Procuraverba(mskcdVerba6.Text, "A")
        ' The "A" lookup fills the description, and an empty result is taken as an unregistered
        ' verba.
        If mskcdVerba6.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)

            ' Volta o foco para o campo verba
            supVoltaCampo((mskcdVerba6))
            Exit Sub
        End If

        'Verifica o tipo da verba
        glbParametro = Procuraverba(mskcdVerba6.Text, "C")

        'se tipo estatutário
        If mskcdFundoPrevidencia.Text = "1" Then

            ' glbParametro now holds the result of the "C" lookup; for fund "1" only "D" or "F"
            ' passes, and the messages call these the Desconto and Formadora categories.
            If Not (glbParametro = "D" Or glbParametro = "F") Then
                supSMsgBox("Verba deve ser Categoria de Desconto ou Formadora.", vbExclamation)

                'Volta o foco para o campo verba
                supVoltaCampo((mskcdVerba6))
                Exit Sub
            End If

            ' For fund "1" the code must be 1000 to 3999 or 6000 and up: 999 and 4500 are
            ' rejected, while 3500 and 6000 pass. Text that Val cannot read gives 0 and is
            ' rejected here.
            If Val(mskcdVerba6.Text) < 1000 Or (Val(mskcdVerba6.Text) >= 4000 And Val(mskcdVerba6.Text) <= 5999) Then
                supSMsgBox("Verba não pode ser menor que 1000, nem estar entre 4000 e 5999 (" & mskcdVerba6.Text & ").", vbExclamation)
                supVoltaCampo((mskcdVerba6))
                Exit Sub
            End If

        Else
            ' tipo Complementar

            'Verifica se é de Categoria "Desconto"
            If glbParametro <> "D" Then
                ' Any fund other than "1" accepts only category "D".
                supSMsgBox("Verba deve ser Categoria de Desconto.", vbExclamation)

                'Volta o foco para o campo verba
                supVoltaCampo((mskcdVerba6))
                Exit Sub
            End If

            ' For these funds the code must be below 1000 or between 4000 and 5999: 2000 and 6000
            ' are rejected, while 500 and 4500 pass. Val gives 0 for unreadable text, and 0 passes
            ' this range.
            If (Val(mskcdVerba6.Text) >= 1000 And Val(mskcdVerba6.Text) < 4000) Or Val(mskcdVerba6.Text) >= 6000 Then

                supSMsgBox("Verba não pode estar entre 1000 e 3999, nem ser maior que 5999 (" & mskcdVerba6.Text & ").", vbExclamation)
                supVoltaCampo((mskcdVerba6))
                Exit Sub
            End If

        End If

        'VERIFICA SE VERBA É DE VÍNCULO

        lstrSql = "SELECT * FROM VinculoEmpregaticioVerba WHERE cdVerbaDestino = " & CStr(CLng(Val(mskcdVerba6.Text)))

        ' CLng(Val(...)) turns the field text into a plain whole number for the SQL, so "0123" is
        ' sent as 123. If the recordset cannot be created, the handler ends here with no message
        ' from this code.
        If Not supCreateRecordset(lstrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, csRSTabela, glbPlataforma, lrsRSTemp) Then
            Exit Sub
        End If

        ' Any row means the verba is the destination of a link, and the message shows the
        ' cdverbaOrigem from the first row.
        With lrsRSTemp
            Try
                If Not .EOF Then
                    supSMsgBox("Esta verba é de vínculo com a verba de origem = " & lrsRSTemp("cdverbaOrigem").Value & ", não pode ser utilizada.", vbExclamation)
                    supVoltaCampo((mskcdVerba6))
                    Exit Sub
                End If
            Finally
                ' Finally runs when the Exit Sub inside Try leaves the block, so the recordset is
                ' closed on both paths.
                .Close()
            End Try
        End With

        'VERIFICA SE VERBA JÁ FOI INFORMADA
        If mskcdVerba6.Text = mskcdVerba5.Text Then
            ' The comparison is on raw text, and the ElseIf chain reports only the first field
            ' that matches. The cross-fund lookup runs only when neither field 5 nor field 7
            ' matches.
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba6)
        ElseIf mskcdVerba6.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba6)
        Else
            'Verifica se a Verba já está sendo utilizada para outro Fundo de Previdência
            glbParametro = CStr(EhVerbaPrevSupValido(CInt(mskcdVerba6.Text), CInt(mskcdFundoPrevidencia.Text)))
            ' EhVerbaPrevSupValido returns a fund number, and 0 or less means no fund uses the
            ' verba. A number whose string equals the fund field's formatted text counts as this
            ' same fund and is accepted. For example, a result of 5 while fund 3 is being edited
            ' is rejected.
            If CDbl(glbParametro) > 0 And glbParametro <> mskcdFundoPrevidencia.FormattedText Then
                supSMsgBox("Verba " & mskcdVerba6.Text & " já cadastrada para outro Fundo de Previdência " & CStr(glbParametro), vbExclamation)
                supVoltaCampo(mskcdVerba6)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Follows the same steps as mskCdVerba6_Leave, with one added critique before the registry
    ''' lookup. The duplicate check compares against fields 5 and 6.
    ''' </summary>
    Public Sub mskCdVerba7_Leave()
        If supValidaCampo(mskcdVerba7) = False Then Exit Sub

        Dim lrsRSTemp As DAORecordset
        Dim lstrSql As String
        Dim lstrCritica As String

        'verifica se o primeiro campo está preenchido
        If supCampoPreenchido(mskcdVerba7) = False Then
            mskcdVerba7.Description = ""

            'Não habilita os demais campos
            Exit Sub
        End If

        ' Both values go through CShort. Any non-empty string returned is shown as the message and
        ' stops the handler.
        lstrCritica = glfclseSocialRubrica.FundoPrevidenciaCritica(CShort(mskcdFundoPrevidencia.Text), CShort(Val(mskcdVerba7.Text)))

        If lstrCritica <> "" Then
            supSMsgBox(lstrCritica, vbExclamation)
            ' Volta o foco para o campo verba
            supVoltaCampo((mskcdVerba7))
            Exit Sub
        End If


        'Pesquisa se Verba está cadastrada
        mskcdVerba7.Description = Procuraverba(mskcdVerba7.Text, "A")
        ' Empty description from the "A" lookup means the verba is not registered.
        If mskcdVerba7.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)

            ' Volta o foco para o campo verba
            supVoltaCampo((mskcdVerba7))
            Exit Sub
        End If

        'Verifica o tipo da verba
        glbParametro = Procuraverba(mskcdVerba7.Text, "C")

        'se tipo estatutário
        If mskcdFundoPrevidencia.Text = "1" Then

            ' Same category rule as field 6, again stored in the shared glbParametro.
            If Not (glbParametro = "D" Or glbParametro = "F") Then
                supSMsgBox("Verba deve ser Categoria de Desconto ou Formadora.", vbExclamation)

                'Volta o foco para o campo verba
                supVoltaCampo((mskcdVerba7))
                Exit Sub
            End If

            ' Same ranges as field 6: fund "1" rejects codes below 1000 and codes 4000 to 5999.
            If Val(mskcdVerba7.Text) < 1000 Or (Val(mskcdVerba7.Text) >= 4000 And Val(mskcdVerba7.Text) <= 5999) Then
                supSMsgBox("Verba não pode ser menor que 1000, nem estar entre 4000 e 5999 (" & mskcdVerba7.Text & ").", vbExclamation)
                supVoltaCampo((mskcdVerba7))
                Exit Sub
            End If

        Else
            ' tipo Complementar

            'Verifica se é de Categoria "Desconto"
            If glbParametro <> "D" Then
                supSMsgBox("Verba deve ser Categoria de Desconto.", vbExclamation)

                'Volta o foco para o campo verba
                supVoltaCampo((mskcdVerba7))
                Exit Sub
            End If

            ' Other funds reject codes 1000 to 3999 and codes 6000 and up.
            If (Val(mskcdVerba7.Text) >= 1000 And Val(mskcdVerba7.Text) < 4000) Or Val(mskcdVerba7.Text) >= 6000 Then

                supSMsgBox("Verba não pode estar entre 1000 e 3999, nem ser maior que 5999 (" & mskcdVerba7.Text & ").", vbExclamation)
                supVoltaCampo((mskcdVerba7))
                Exit Sub
            End If

        End If

        'VERIFICA SE VERBA É DE VÍNCULO

        lstrSql = "SELECT * FROM VinculoEmpregaticioVerba WHERE cdVerbaDestino = " & CStr(CLng(Val(mskcdVerba7.Text)))

        ' Same link-destination query as field 6, and a failed recordset creation ends the handler
        ' silently.
        If Not supCreateRecordset(lstrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, csRSTabela, glbPlataforma, lrsRSTemp) Then
            Exit Sub
        End If

        With lrsRSTemp
            Try
                If Not .EOF Then
                    supSMsgBox("Esta verba é de vínculo com a verba de origem = " & lrsRSTemp("cdverbaOrigem").Value & ", não pode ser utilizada.", vbExclamation)
                    supVoltaCampo((mskcdVerba7))
                    Exit Sub
                End If
            Finally
                ' Closed in Finally so the early Exit Sub above still releases the recordset.
                .Close()
            End Try
        End With

        'VERIFICA SE VERBA JÁ FOI INFORMADA
        If mskcdVerba7.Text = mskcdVerba5.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba7)
        ElseIf mskcdVerba7.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba7)
        Else
            'Verifica se a Verba já está sendo utilizada para outro Fundo de Previdência
            glbParametro = CStr(EhVerbaPrevSupValido(CInt(mskcdVerba7.Text), CInt(mskcdFundoPrevidencia.Text)))
            ' A positive fund number different from the current fund's formatted text rejects the
            ' verba.
            If CDbl(glbParametro) > 0 And glbParametro <> mskcdFundoPrevidencia.FormattedText Then
                supSMsgBox("Verba " & mskcdVerba7.Text & " já cadastrada para outro Fundo de Previdência " & CStr(glbParametro), vbExclamation)
                supVoltaCampo(mskcdVerba7)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Field 8 has shorter rules: it must be registered, be category "F", and differ from fields 5,
    ''' 6 and 7. No range, link or cross-fund check applies.
    ''' </summary>
    Public Sub mskCdVerba8_Leave()
        If supValidaCampo(mskcdVerba8) = False Then Exit Sub

        Dim lstrTipoVerba As String

        'verifica se o primeiro campo está preenchido
        If supCampoPreenchido(mskcdVerba8) = False Then
            mskcdVerba8.Description = ""

            'Não habilita os demais campos
            Exit Sub
        End If

        'Pesquisa se Verba está cadastrada
        mskcdVerba8.Description = Procuraverba(mskcdVerba8.Text, "A")
        If mskcdVerba8.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)

            ' Volta o foco para o campo verba
            supVoltaCampo((mskcdVerba8))
            Exit Sub
        End If

        ' The category goes into a local variable here, so glbParametro is left untouched.
        lstrTipoVerba = Procuraverba(mskcdVerba8.Text, "C")

        'Verifica se é de Categoria "Formadora"
        If lstrTipoVerba <> "F" Then
            supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)

            'Volta o foco para o campo verba
            supVoltaCampo(mskcdVerba8)
            Exit Sub
        End If


        'VERIFICA SE VERBA JÁ FOI INFORMADA

        If mskcdVerba8.Text = mskcdVerba5.Text Then
            ' Only fields 5, 6 and 7 are compared, so the same code in fields 8 and 9 is not
            ' caught by this handler.
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba8)
        ElseIf mskcdVerba8.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba8)
        ElseIf mskcdVerba8.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba8)
        End If

    End Sub

    ''' <summary>
    ''' Same rules as field 8: registered, category "F", and different from fields 5, 6 and 7.
    ''' </summary>
    Public Sub mskCdVerba9_Leave()
        If supValidaCampo(mskcdVerba9) = False Then Exit Sub

        Dim lstrTipoVerba As String

        'verifica se o primeiro campo está preenchido
        If supCampoPreenchido(mskcdVerba9) = False Then
            mskcdVerba9.Description = ""

            'Não habilita os demais campos
            Exit Sub
        End If

        'Pesquisa se Verba está cadastrada
        mskcdVerba9.Description = Procuraverba(mskcdVerba9.Text, "A")
        If mskcdVerba9.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)

            ' Volta o foco para o campo verba
            supVoltaCampo((mskcdVerba9))
            Exit Sub
        End If

        ' Category from the "C" lookup is kept locally, and only "F" passes.
        lstrTipoVerba = Procuraverba(mskcdVerba9.Text, "C")

        'Verifica se é de Categoria "Formadora"
        If lstrTipoVerba <> "F" Then
            supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)

            'Volta o foco para o campo verba
            supVoltaCampo(mskcdVerba9)
            Exit Sub
        End If

        'VERIFICA SE VERBA JÁ FOI INFORMADA

        If mskcdVerba9.Text = mskcdVerba5.Text Then
            ' Raw text comparison, and the first matching field is the one reported.
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba9)
        ElseIf mskcdVerba9.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba9)
        ElseIf mskcdVerba9.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba9)
        End If


    End Sub

    ''' <summary>
    ''' The checks run only when mskcdVerba3 is filled. When mskcdVerba3 is empty, its text is set
    ''' to "0" and field 10 is left unchecked.
    ''' </summary>
    Public Sub mskCdVerba10_Leave()
        If supValidaCampo(mskcdVerba10) = False Then Exit Sub

        Dim lstrCatVerba As String
        Dim lstrCatVerbaF As String


        ' This test reads mskcdVerba3, not field 10.
        If supCampoPreenchido(mskcdVerba3) = False Then
            mskcdVerba3.Text = "0"
        Else
            'Pesquisa se Verba está cadastrada
            mskcdVerba10.Description = Procuraverba(mskcdVerba10.Text, "A")

            'Se campo estiver em branco
            If Trim(mskcdVerba10.Text) = "" Then Exit Sub

            lstrCatVerbaF = "F"
            lstrCatVerba = "C"

            ' Any category other than "F" from the "C" lookup is rejected.
            If Procuraverba(mskcdVerba10.Text, lstrCatVerba) <> lstrCatVerbaF Then
                supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                supVoltaCampo(mskcdVerba10)
                Exit Sub
            End If

            Dim lintFundoPrevid As Integer

            'Verifica se a verba já está sendo usada para outro fundo de previdência
            lintFundoPrevid = EhVerbaPrevSupValido(CInt(mskcdVerba10.Text), CInt(mskcdFundoPrevidencia.Text))
            ' Any positive fund number rejects the verba. Unlike fields 6 and 7, the result is not
            ' compared with the current fund.
            If lintFundoPrevid > 0 Then
                supSMsgBox("Verba " & mskcdVerba10.Text & " está cadastrada para o Fundo de Previdência " & lintFundoPrevid,
                           vbExclamation)
                supVoltaCampo(mskcdVerba10)
                Exit Sub
            End If

            ' The remaining three checks run in this order and stop at the first failure. Each
            ' takes the code through CInt, and the messages say the verba is parametrized in
            ' another verba group or has the wrong formula layout.
            If Not EhValidoCamposBaseCalculoVerba(CInt(mskcdVerba10.Text)) Then
                supSMsgBox("Verba " & mskcdVerba10.Text & " está parametrizada em 'Verbas Base de Cálculo'",
                           vbExclamation)
                supVoltaCampo(mskcdVerba10)
                Exit Sub
            End If

            If Not EhValidoCmpVerbasDescFunc(CInt(mskcdVerba10.Text)) Then
                supSMsgBox("Verba " & mskcdVerba10.Text & " está parametrizada em 'Verbas de Desconto do Funcionário e Formadoras da Empresa'",
                           vbExclamation)
                supVoltaCampo(mskcdVerba10)
                Exit Sub
            End If

            ' Fails when the verba's formula parcels do not match the layout described in the
            ' message.
            If Not ConteudoDaVerbaPrevSupEhValido(CInt(mskcdVerba10.Text)) Then
                supSMsgBox("A fórmula da verba deve conter na Primeira parcela um Valor mensal, na Segunda parcela uma Constante de cálculo (marcar a opção de Complemento) e na Terceira parcela a constante de cálculo 1008",
                            vbExclamation)
                supVoltaCampo(mskcdVerba10)
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same as mskCdVerba10_Leave, but gated by mskcdVerba4: an empty mskcdVerba4 is set to "0" and
    ''' field 11 is left unchecked.
    ''' </summary>
    Public Sub mskCdVerba11_Leave()
        If supValidaCampo(mskcdVerba11) = False Then Exit Sub
        Dim lstrCatVerba As String
        Dim lstrCatVerbaF As String

        ' This test reads mskcdVerba4, not field 11.
        If supCampoPreenchido(mskcdVerba4) = False Then
            mskcdVerba4.Text = "0"
        Else
            'Pesquisa se Verba está cadastrada
            mskcdVerba11.Description = Procuraverba(mskcdVerba11.Text, "A")

            'Se campo estiver em branco
            If Trim(mskcdVerba11.Text) = "" Then Exit Sub

            lstrCatVerbaF = "F"
            lstrCatVerba = "C"

            ' Only category "F" passes.
            If Procuraverba(mskcdVerba11.Text, lstrCatVerba) <> lstrCatVerbaF Then
                supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                supVoltaCampo(mskcdVerba11)
                Exit Sub
            End If

            Dim lintFundoPrevid As Integer

            'Verifica se a verba já está sendo usada para outro fundo de previdência
            lintFundoPrevid = EhVerbaPrevSupValido(CInt(mskcdVerba11.Text), CInt(mskcdFundoPrevidencia.Text))
            ' Any positive fund number from EhVerbaPrevSupValido rejects the verba.
            If lintFundoPrevid > 0 Then
                supSMsgBox("Verba " & mskcdVerba11.Text & " está cadastrada para o Fundo de Previdência " & lintFundoPrevid,
                           vbExclamation)
                supVoltaCampo(mskcdVerba11)
                Exit Sub
            End If

            ' The base-calculation, desconto-group and formula checks follow in order, and the
            ' first failure returns focus.
            If Not EhValidoCamposBaseCalculoVerba(CInt(mskcdVerba11.Text)) Then
                supSMsgBox("Verba " & mskcdVerba11.Text & " está parametrizada em 'Verbas Base de Cálculo'",
                           vbExclamation)
                supVoltaCampo(mskcdVerba11)
                Exit Sub
            End If

            If Not EhValidoCmpVerbasDescFunc(CInt(mskcdVerba11.Text)) Then
                supSMsgBox("Verba " & mskcdVerba11.Text & " está parametrizada em 'Verbas de Desconto do Funcionário e Formadoras da Empresa'",
                           vbExclamation)
                supVoltaCampo(mskcdVerba11)
                Exit Sub
            End If

            If Not ConteudoDaVerbaPrevSupEhValido(CInt(mskcdVerba11.Text)) Then
                supSMsgBox("A fórmula da verba deve conter na Primeira parcela um Valor mensal, na Segunda parcela uma Constante de cálculo (marcar a opção de Complemento) e na Terceira parcela a constante de cálculo 1008",
                           vbExclamation)
                supVoltaCampo(mskcdVerba11)
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Field 12 is not gated by another field. After the description lookup it first checks for
    ''' duplicates against fields 5, 6 and 7, then runs the same category, fund, group and formula
    ''' checks as field 10.
    ''' </summary>
    Public Sub mskCdVerba12_Leave()
        If supValidaCampo(mskcdVerba12) = False Then Exit Sub

        Dim lstrCatVerbaF As String
        Dim lstrCatVerba As String

        'Pesquisa se Verba está cadastrada
        mskcdVerba12.Description = Procuraverba(mskcdVerba12.Text, "A")

        'VERIFICA SE VERBA JÁ FOI INFORMADA

        If mskcdVerba12.Text = mskcdVerba5.Text Then
            ' The duplicate comparison runs before the blank test below, and no "not registered"
            ' message is raised for an empty description.
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba12)
        ElseIf mskcdVerba12.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba12)
        ElseIf mskcdVerba12.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            supVoltaCampo(mskcdVerba12)
        Else

            'Se campo estiver em branco
            If Trim(mskcdVerba12.Text) = "" Then Exit Sub

            lstrCatVerbaF = "F"
            lstrCatVerba = "C"

            If Procuraverba(mskcdVerba12.Text, lstrCatVerba) <> lstrCatVerbaF Then
                supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                supVoltaCampo(mskcdVerba12)
                Exit Sub
            End If

            Dim lintFundoPrevid As Integer

            'Verifica se a verba já está sendo usada para outro fundo de previdência
            lintFundoPrevid = EhVerbaPrevSupValido(CInt(mskcdVerba12.Text), CInt(mskcdFundoPrevidencia.Text))
            ' Any positive result rejects the verba, with no comparison against the current fund.
            If lintFundoPrevid > 0 Then
                supSMsgBox("Verba " & mskcdVerba12.Text & " está cadastrada para o Fundo de Previdência " & lintFundoPrevid,
                            vbExclamation)
                supVoltaCampo(mskcdVerba12)
                Exit Sub
            End If

            ' The two group checks run in order, and the first failure returns focus to field 12.
            If Not EhValidoCamposBaseCalculoVerba(CInt(mskcdVerba12.Text)) Then
                supSMsgBox("Verba " & mskcdVerba12.Text & " está parametrizada em 'Verbas Base de Cálculo'",
                            vbExclamation)
                supVoltaCampo(mskcdVerba12)
                Exit Sub
            End If

            If Not EhValidoCmpVerbasDescFunc(CInt(mskcdVerba12.Text)) Then
                supSMsgBox("Verba " & mskcdVerba12.Text & " está parametrizada em 'Verbas de Desconto do Funcionário e Formadoras da Empresa'",
                            vbExclamation)
                supVoltaCampo(mskcdVerba12)
                Exit Sub
            End If

            ' The formula layout check runs last, so it is reached only after every earlier rule
            ' has passed.
            If Not ConteudoDaVerbaPrevSupEhValido(CInt(mskcdVerba12.Text)) Then
                supSMsgBox("A fórmula da verba deve conter na Primeira parcela um Valor mensal, na Segunda parcela uma Constante de cálculo (marcar a opção de Complemento) e na Terceira parcela a constante de cálculo 1008",
                            vbExclamation)
                supVoltaCampo(mskcdVerba12)
                Exit Sub
            End If
        End If

    End Sub

End Class
