' Implements the representative registration form's logic: one routine loads the
' FORNECEDORREPRESENTANTE/FORNECEDOR rows for the current representative into glfFornecedorRep and
' sizes the grid from it, while the field handlers validate document numbers, check them for
' duplicates in Representante, look up a UF and move focus between tabs. Queries are built by
' string concatenation into glbSQL or passed inline to supCreateRecordset, and glbItemSelect and
' glbSnapShot carry results back from the lookup helpers. The identity and foreign-document Leave
' handlers finish by calling SubTrataFocoGuia, so focus moves on only after their checks pass.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrCadastroRepresentante
	Inherits SUControlador

    ''' <summary>
    ''' Rebuilds glfFornecedorRep from scratch on each call, then sets the grid row count from its
    ''' upper bound, so the grid always mirrors the array. Example: two linked rows plus a
    ''' glfCdFornecedorCredenciamento code not among them gives bounds 0..3 and Rows = 3.
    ''' </summary>
    Private Sub subAdicionaFornecedorGrid()
        Dim rs As DAORecordset

        On Error GoTo TrataErro

        Dim flFornecedorJaIncluso As Boolean
        flFornecedorJaIncluso = False

        ' Shrinking to bound 0 drops earlier entries; slot 0 is never filled, so entries are
        ' 1-based and the upper bound equals the number of entries.
        ReDim glfFornecedorRep(0)

        ' Val turns an empty or non-numeric code into 0. A False return jumps to TrataErro, which
        ' shows the error message and leaves the grid unchanged.
        If Not supCreateRecordset("SELECT F.cdFornecedor, F.nrCGCCPF, F.nmFornecedor, F.inPessoaFisicaJuridica, F.nrDocumentoEstrangeiro, FR.Dtinicio, FR.dtTermino, FR.inTipoRepresentante" _
                              & " FROM FORNECEDORREPRESENTANTE FR" _
                              & " INNER JOIN FORNECEDOR F" _
                              & "    ON FR.cdFornecedor = F.cdFornecedor" _
                              & " WHERE FR.CdRepresentante = " & Val(mskcdRepresentante.Text) _
                              & " ORDER BY f.cdFornecedor", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Contador, glbPlataforma, rs) Then GoTo TrataErro

        While Not rs.EOF
            ReDim Preserve glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1) + 1)
            glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).cdFornecedor = rs("cdFornecedor").Value
            ' Person-type values 3 and 4 keep the foreign document number in nrCNPJCPF; every
            ' other value keeps nrCgcCpf.
            If rs("inPessoaFisicaJuridica").Value = 3 Or rs("inPessoaFisicaJuridica").Value = 4 Then
                glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).nrCNPJCPF = rs("nrDocumentoEstrangeiro").Value
            Else
                glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).nrCNPJCPF = rs("nrCgcCpf").Value
            End If
            glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).nmFornecedor = rs("nmFornecedor").Value
            glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).tipo = rs("inTipoRepresentante").Value
            glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).dtInicio = rs("dtInicio").Value
            ' A null end date becomes an empty string, so the field never receives DBNull.
            glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).dTermino = If(IsNull(rs("dtTermino").Value), "", rs("dtTermino").Value)
            glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).inFisicoJuridico = rs("inPessoaFisicaJuridica").Value

            ' Records whether the extra code is already among the linked rows, so it is not
            ' appended twice below.
            If glfCdFornecedorCredenciamento = rs("cdFornecedor").Value Then flFornecedorJaIncluso = True

            rs.MoveNext()
        End While

        rs.Close()

        ' Appends the extra code only when it is not already linked. Such an entry gets tipo "0"
        ' and no start or end dates. If FORNECEDOR has no row for the code, nothing is added.
        If flFornecedorJaIncluso = False Then
            If Not supCreateRecordset("SELECT cdFornecedor, nrCGCCPF, nmFornecedor, inPessoaFisicaJuridica, nrDocumentoEstrangeiro " _
                                  & " FROM FORNECEDOR" _
                                  & " WHERE CdFornecedor = " & Me.glfCdFornecedorCredenciamento _
                                  , 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Contador, glbPlataforma, rs) Then GoTo TrataErro
            If rs.EOF = False Then
                ReDim Preserve glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1) + 1)
                glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).cdFornecedor = rs("cdFornecedor").Value
                ' This branch uses >= 3, so any person type from 3 upward takes the foreign
                ' document number.
                If rs("inPessoaFisicaJuridica").Value >= 3 Then
                    glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).nrCNPJCPF = rs("nrDocumentoEstrangeiro").Value
                Else
                    glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).nrCNPJCPF = rs("nrCgcCpf").Value
                End If
                glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).nmFornecedor = rs("nmFornecedor").Value
                glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).tipo = "0"
                glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).inFisicoJuridico = rs("inPessoaFisicaJuridica").Value
            End If
            rs.Close()
        End If

        ' Because slot 0 is unused, the upper bound is the count of filled entries. With no linked
        ' rows and no extra entry it is 0, which leaves the grid empty.
        trgFornecedorRepresentante.Rows = VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
        trgFornecedorRepresentante.Refresh(0)

        Exit Sub

' Reached through On Error and through the explicit GoTo after a failed query. In both cases the
' routine ends after showing the translated Err text.
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Sub

	''' <summary>
	''' Requires a valid country first, because the UF list is filtered by the country code in
	''' mskcdPais.
	''' </summary>
	Public Sub mskcdUF_ButtonClick()
        '+---------------------------------------------------------------------
        '| Rotina.: mskcdUF_ButtonClick
        '| Objetivo: Procura Unidades da Federação
        '+---------------------------------------------------------------------
        Try

            If Not funConsistePais(mskcdPais) Then Exit Sub

            glbSQL = "SELECT cdPais, cdUF, nmUF, sgUF FROM UnidadeFederacao WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " ORDER BY UnidadeFederacao.nmUF"

            glbMensagemConsulta = "Não há Unidades da Federação cadastradas para este País!"

            ' funConsultaTabela reads glbSQL and glbMensagemConsulta, so both must be set before
            ' this call.
            Call funConsultaTabela(HLP_ESTADO, "", False)

            If glbItemSelect <> "" Then
                ' Each supRetiraRetorno call takes the next value from the selection: the first
                ' goes to the country field and the second to the UF field.
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                ' Resets the selection so a later lookup does not reuse this one. The TAB
                ' keystroke then moves focus to the next control.
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the typed UF against the chosen country and locks the field once it is found.
    ''' </summary>
    Public Sub mskcdUF_Leave()
        '+---------------------------------------------------------------------
        '| Rotina.: mskcdUF_Leave
        '| Objetivo: Valida Campo
        '+---------------------------------------------------------------------
        Try

            If Not supValidaCampo(mskcdUF) Then Exit Sub
            ' Skips validation when focus has moved to picLimpa.
            If Form.ActiveControl6 Is picLimpa Then Exit Sub
            If Not funConsistePais(mskcdPais) Then Exit Sub

            If Not supCampoPreenchido(mskcdUF) Then Exit Sub
            mskcdUF.Description = funProcurasgUF(mskcdPais.Text, mskcdUF.Text, False)
            ' An empty description means no match. The handler then warns, returns focus to the
            ' field and clears it.
            If mskcdUF.Description = "" Then
                supSMsgBox("Unidade da Federação não cadastrada.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdUF)
                mskcdUF.Clear()
            Else
                ' Disabling the field also affects SubTrataFocoGuia, which sends focus to the
                ' first enabled field among country, UF and municipality.
                mskcdUF.Enabled = False
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Sub
    End Sub
    Public Sub mskDsCargo_Leave()
        If supValidaCampo(mskdsCargo) = False Then
            Exit Sub
        End If
        ' Once the cargo field passes validation, the form switches to tab 1.
        tabPrincipal.Tab = 1
    End Sub

    ''' <summary>
    ''' Does nothing for list index 0. Index 1 must pass the CNPJ check digit test. For any index
    ''' from 1 up, the number must not belong to another representative.
    ''' </summary>
    Public Sub mskNrCNPJ_Leave()
        Dim rsCNius As DAORecordset
        Try
            If cboinPessoaFisicaJuridica.ListIndex = 0 Then Exit Sub
            If supValidaCampo(mskNrCNPJ) = False Then Exit Sub
            If supCampoPreenchido(mskNrCNPJ) = False Then Exit Sub

            If cboinPessoaFisicaJuridica.ListIndex = 1 Then

                If Not supValidaCGC(mskNrCNPJ) Then
                    supSMsgBox("CNPJ Inválido .", vbExclamation + vbOKOnly)
                    supVoltaCampoComSSTab(tabPrincipal, mskNrCNPJ, 0)
                    Exit Sub
                End If

            End If

            If mskNrCNPJ.Text <> "" Then

                ' Val makes this a numeric comparison. Excluding the current code lets a record
                ' keep its own number; for a new record the empty code becomes 0.
                glbSQL = "SELECT * FROM Representante WHERE nrCNPJCPF = " & Val(mskNrCNPJ.Text) & " AND cdRepresentante <> " & Val(mskcdRepresentante.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Contador, glbPlataforma, rsCNius) Then
                    supVoltaCampoComSSTab(tabPrincipal, mskNrCNPJ, 0)
                    rsCNius.Close()
                    Exit Sub
                End If

                ' Any row found means another representative already uses the number. That code is
                ' shown and focus returns to the field on tab 0.
                If Not rsCNius.EOF Then
                    supSMsgBox("O Representante número " & rsCNius("cdRepresentante").Value & " já está cadastrado com este CNPJ .", vbExclamation + vbOKOnly)
                    supVoltaCampoComSSTab(tabPrincipal, mskNrCNPJ, 0)
                    rsCNius.Close()
                    Exit Sub
                End If

                rsCNius.Close()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' For list index 1 this field is skipped and focus goes to the CNPJ field. An empty CPF is
    ''' rejected only when the municipality's UF is RS; otherwise it is accepted silently.
    ''' </summary>
    Public Sub msknrCPF_Leave()
        '+---------------------------------------------------------------------
        '| Rotina.: msknrCPF_Leave
        '| Objetivo: Valida Campo
        '+---------------------------------------------------------------------
        Try

            If cboinPessoaFisicaJuridica.ListIndex = 1 Then
                supVoltaCampo(mskNrCNPJ)
                Exit Sub
            End If

            If supValidaCampo(mskNrCPF) = False Then Exit Sub
            If glbPrefeitura.sgUF = "RS" Then
                If Not supCampoPreenchidoTab(mskNrCPF, tabPrincipal, 0) Then Exit Sub
            Else
                If String.IsNullOrEmpty(mskNrCPF.Text) Then Exit Sub
            End If
            ' The CPF check digit test runs only for list index 0, but every non-empty value that
            ' reaches this point goes on to funValidaCampoCPFRepetido.
            If cboinPessoaFisicaJuridica.ListIndex = 0 Then
                If supValidaCPF(mskNrCPF) = False Then
                    tabPrincipal.Tab = 0
                    supSMsgBox("CPF Inválido .", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskNrCPF)
                    Exit Sub
                End If
            End If

            funValidaCampoCPFRepetido()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Sub
    End Sub
	
	''' <summary>
	''' Active only for list index 2 and up. It rejects a foreign document number already used by
	''' another representative of the same person type, selected through the combo's ItemData.
	''' </summary>
	Public Sub msknrDocumentoEstrangeiro_Leave()
        Try

            If cboinPessoaFisicaJuridica.ListIndex < 2 Then
                Exit Sub
            End If

            If supValidaCampo(msknrDocumentoEstrangeiro) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(msknrDocumentoEstrangeiro) = False Then
                Exit Sub
            End If

            If msknrDocumentoEstrangeiro.Text <> "" Then

                glbSQL = "SELECT cdRepresentante FROM Representante "
                glbSQL = glbSQL & " WHERE NR_DOCUMENTO_ESTRANGEIRO = " & QuoteStr(msknrDocumentoEstrangeiro.Text)

                ' The exclusion is added only for an existing record, which has a code greater
                ' than 0. A new record is compared against every row.
                If Val(mskcdRepresentante.Text) > 0 Then
                    glbSQL = glbSQL & "   AND cdRepresentante <> " & (Val(mskcdRepresentante.Text))
                End If

                glbSQL = glbSQL & "   AND InPessoaFisicaJuridica = " & cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex)

                ' This call passes no recordset variable, and the result is read from glbSnapShot.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Contador, glbPlataforma) Then
                    supVoltaCampoComSSTab(tabPrincipal, msknrDocumentoEstrangeiro, 0)
                    Exit Sub
                End If

                If glbSnapShot.EOF = False Then
                    supSMsgBox("O Representante número " & glbSnapShot("cdRepresentante").Value & " já está cadastrado com este Documento Estrangeiro.", vbExclamation + vbOKOnly)
                    supVoltaCampoComSSTab(tabPrincipal, msknrDocumentoEstrangeiro, 0)
                    Exit Sub
                End If

            End If

            ' Reached after a successful duplicate check or when the field is empty, so focus
            ' moves forward only when the value is valid.
            Call SubTrataFocoGuia(tabPrincipal.Tab, msknrDocumentoEstrangeiro)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Selects the field's contents when it gains focus.
    ''' </summary>
    Public Sub msknrIdentidade_Enter()

        Try
            supSelecionaCampo(msknrIdentidade)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so setting it to 0 discards the key. The blocked keys are * + , -
    ''' . /, which keeps separators out of the identity number.
    ''' </summary>
    Public Sub msknrIdentidade_KeyPress(ByRef KeyAscii As Short)

        Try
            If KeyAscii = 46 Or KeyAscii = 47 Or KeyAscii = 45 Or KeyAscii = 42 Or KeyAscii = 43 Or KeyAscii = 44 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Requires CPF or identity to be filled. A non-empty identity must not belong to another
    ''' representative; after that, focus moves forward.
    ''' </summary>
    Public Sub msknrIdentidade_Leave()
        '+-------------------------------------------------------------------
        '| Rotina.: msknrIdentidade_Leave
        '| Objetivo: Valida Campo
        '+-------------------------------------------------------------------
        Dim rsCNius As DAORecordset
        Try

            If Not supValidaCampo(msknrIdentidade) Then Exit Sub


            If String.IsNullOrEmpty(msknrIdentidade.Text) And String.IsNullOrEmpty(mskNrCPF.Text) Then
                tabPrincipal.Tab = 0
                supSMsgBox("O campo CPF ou Identidade deve ser preenchido.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskNrCPF)
                Exit Sub
            End If

            If msknrIdentidade.Text <> "" Then

                ' Doubling single quotes keeps the text a single SQL literal; for example, O'X
                ' becomes 'O''X'.
                glbSQL = "SELECT * FROM Representante WHERE nrIdentidade = '" & Replace(Me.msknrIdentidade.Text, "'", "''") & "' AND cdRepresentante <> " & Val(mskcdRepresentante.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Contador, glbPlataforma, rsCNius) Then
                    supVoltaCampoComSSTab(tabPrincipal, msknrIdentidade, 0)
                    rsCNius.Close()
                    Exit Sub
                End If

                If Not rsCNius.EOF Then
                    supSMsgBox("O Representante número " & rsCNius("cdRepresentante").Value & " já está cadastrado com este número de identidade .", vbExclamation + vbOKOnly)
                    supVoltaCampoComSSTab(tabPrincipal, msknrIdentidade, 0)
                    rsCNius.Close()
                    Exit Sub
                End If
                rsCNius.Close()
            End If

            Call SubTrataFocoGuia(tabPrincipal.Tab, msknrIdentidade)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Sub
    End Sub
	
	''' <summary>
	''' Acts only when focus is moving forward. On the Dados_Cadastrais tab it first tries the next
	''' visible field on tab 0, and otherwise goes to the first enabled field of the Endereco tab.
	''' </summary>
	Public Sub SubTrataFocoGuia(ByVal parGuia As EnumTabRepresentante, ByVal parCampo As ISUControl)
        '+---------------------------------------------------------
        '| Descrição: Trata foco das guias e campos inicial e final
        '+---------------------------------------------------------
        Dim flFocoJaAtribuido As Boolean


        If IndoFrente(parCampo) = False Then Exit Sub

        flFocoJaAtribuido = False

        Select Case parGuia
            Case EnumTabRepresentante.Dados_Cadastrais
                ' Names are compared in upper case, so differences in letter case between the
                ' control name and the literal do not matter.
                If parCampo.Name.ToUpper = "mskNrIdentidade".ToUpper Then
                    If msknrDocumentoEstrangeiro.Visible = True Then
                        supVoltaCampoComSSTab(tabPrincipal, msknrDocumentoEstrangeiro, 0)
                        flFocoJaAtribuido = True
                    ElseIf mskdsCargo.Visible Then
                        supVoltaCampoComSSTab(tabPrincipal, mskdsCargo, 0)
                        flFocoJaAtribuido = True
                    End If
                ElseIf parCampo.Name.ToUpper = "msknrdocumentoestrangeiro".ToUpper Then
                    If mskdsCargo.Visible Then
                        supVoltaCampoComSSTab(tabPrincipal, mskdsCargo, 0)
                        flFocoJaAtribuido = True
                    End If
                End If

                ' If a tab 0 target was set, the routine stops here; otherwise focus moves to tab
                ' 1.
                If flFocoJaAtribuido = True Then Exit Sub

                If mskcdPais.Enabled = True Then
                    supVoltaCampoComSSTab(tabPrincipal, mskcdPais, 1)
                ElseIf mskcdUF.Enabled = True Then
                    supVoltaCampoComSSTab(tabPrincipal, mskcdUF, 1)
                ElseIf mskcdMunicipio.Enabled = True Then
                    supVoltaCampoComSSTab(tabPrincipal, mskcdMunicipio, 1)
                Else
                    supVoltaCampoComSSTab(tabPrincipal, mskcdLogradouro, 1)
                    ' When the grid is enabled, this second call runs after the logradouro call,
                    ' so focus ends on the grid in tab 2.
                    If trgFornecedorRepresentante.Enabled Then supVoltaCampoComSSTab(tabPrincipal, trgFornecedorRepresentante, 2)
                End If

                Exit Sub

            Case EnumTabRepresentante.Endereco

                ' Leaving trgContato on the Endereco tab sends focus to the grid on tab 2.
                If parCampo.Name.ToUpper = "trgContato".ToUpper Then
                    supVoltaCampoComSSTab(tabPrincipal, trgFornecedorRepresentante, 2)
                End If

        End Select

    End Sub
	
	''' <summary>
	''' In RS municipalities the field may hold only digits, with at most 5 characters after
	''' trimming. For example, "123456" or "12A" shows the message and clears the field.
	''' </summary>
	Public Sub msknrImovel_Leave()
        '+---------------------------------------------------------------------
        '| Rotina.: msknrImovel_Leave
        '| Objetivo: Valida Campo
        '+---------------------------------------------------------------------
        Try

            If Not supValidaCampo(msknrImovel) Then Exit Sub

            ' In VB, comparing a string with Nothing treats Nothing as an empty string, so a blank
            ' field skips the check.
            If glbPrefeitura.UF = enuUF.RS And Trim(Me.msknrImovel.Text) <> Nothing Then
                If Not VB6Methods.IsNumeric6(Me.msknrImovel.Text) Or VB6Methods.Len6(Trim(Me.msknrImovel.Text)) > 5 Then
                    supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation + vbOKOnly)
                    Me.msknrImovel.Clear()
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Applies the same RS rule to the extra number field: digits only, at most 5 characters,
    ''' otherwise the field is cleared.
    ''' </summary>
    Public Sub msknrImovelExtra_Leave()
        '+---------------------------------------------------------------------
        '| Rotina.: msknrImovelExtra_Leave
        '| Objetivo: Valida Campo
        '+---------------------------------------------------------------------
        Try

            If Not supValidaCampo(msknrImovelExtra) Then Exit Sub

            If glbPrefeitura.UF = enuUF.RS And Trim(Me.msknrImovelExtra.Text) <> Nothing Then
                If Not VB6Methods.IsNumeric6(Me.msknrImovelExtra.Text) Or VB6Methods.Len6(Trim(Me.msknrImovelExtra.Text)) > 5 Then
                    supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation + vbOKOnly)
                    Me.msknrImovelExtra.Clear()
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Sub
    End Sub

End Class
