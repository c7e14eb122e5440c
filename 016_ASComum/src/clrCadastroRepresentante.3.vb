' Runs when the representative code field loses focus and decides how to read what was typed. An
' empty or zero value opens the form for a new record. A value longer than 5 characters is treated
' as a CPF/CNPJ number and looked up in nrCNPJCPF. Anything else is treated as a code. When the
' CM/LC integration test passes, a code that appears as cdRepLegal in PROPONENTE without a
' matching Representante row is swapped for the next available one. The resolved code then drives,
' in order, the Representante query that fills the form, the first EnderecoRepresentante row, and
' the ContatosRepresentante rows that rebuild locContato for the trgContato grid.
Imports [AS].Comum.ModXLIB
Imports [AS].Comum.modExtension
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSTR
Imports SUControls
Imports SULibrary
Imports VBLibrary



Partial Public Class clrCadastroRepresentante
    Inherits SUControlador

    Public Sub mskcdRepresentante_Leave()
        ' Keeps the text exactly as typed, because the dot-stripping loop below rewrites the field
        ' itself; a failed CPF/CNPJ check uses this copy to put the original text back.
        Dim ssqlAlternativo As String = ""
        Dim tabClass As DAORecordset
        Dim tabEndereco As DAORecordset
        Dim tabContatoClass As DAORecordset
        Dim codAux As Integer
        Dim sql As New System.Text.StringBuilder

        Try

            glfmask = mskcdRepresentante.Mask
            ' When supValidaCampo returns False the handler stops here and nothing else is queried
            ' or changed.
            If Not supValidaCampo(mskcdRepresentante) Then Exit Sub

            ssqlAlternativo = mskcdRepresentante.Text

            ' Val of an empty or blank text is 0, so an empty field takes this branch as well as a
            ' typed zero.
            If Val(mskcdRepresentante.Text) = 0 Then
                ' A result of 100000 only produces the warning. The steps below still run, so the
                ' form is opened for entry either way.
                If funProcuraProximoDisponivel() = 100000 Then
                    supSMsgBox("Existe um código cadastrado de número 99999. Um próximo código excede os limites de cadastramento.", 48)
                    supVoltaCampo(mskcdRepresentante)
                End If

                ' New record: the tabs are unlocked and the code field is locked, then the handler
                ' exits before any Representante, address or contact query runs.
                tabPrincipal.Enabled = True
                tabPrincipal.Tab = 0
                mskcdRepresentante.Enabled = False
                subPosicionaCampoCargo()
                subAdicionaFornecedorGrid()
                Exit Sub
            Else
                If Not Trim(mskcdRepresentante.Text) = "" Then
                    ' Replace removes every dot in one call, so this loop body runs at most once.
                    While InStr(mskcdRepresentante.Text, ".") > 0
                        mskcdRepresentante.Text = Replace(mskcdRepresentante.Text, ".", "")
                    End While
                    ' Length decides how the value is read. For example, "12345" stays a code.
                    ' "12345678909" (11 characters) or a 14-character value is searched in
                    ' nrCNPJCPF. Val drops any leading zeros before the comparison.
                    If VB6Methods.Len6(mskcdRepresentante.Text) > 5 Then
                        glbSQL = "SELECT * FROM Representante WHERE nrCNPJCPF = " & Val(mskcdRepresentante.Text)
                        If Not supCreateRecordset(glbSQL, enuEndCursor, glbDatabase, glbDataBaseODBC, enuAbreRecordSet, glbPlataforma, tabClass) Then
                            supVoltaCampo(mskcdRepresentante)
                            tabClass.Close()
                            Exit Sub
                        End If
                        ' No representative has this document. A length of up to 11 selects the
                        ' CPF layout (list index 0), and a longer one selects the CNPJ layout
                        ' (index 1). A valid number is copied into the matching document field.
                        ' The code field is then cleared, so the later query by code searches for
                        ' 0.
                        If tabClass.EOF Then
                            If VB6Methods.Len6(mskcdRepresentante.Text) <= 11 Then
                                cboinPessoaFisicaJuridica.ListIndex = 0
                                mskNrCPF.Visible = True
                                mskNrCPF.Enabled = True
                                mskNrCNPJ.Visible = False
                                mskNrCNPJ.Enabled = False
                                msknrIdentidade.Visible = True

                                If Not supValidaCPF(mskcdRepresentante) Then
                                    supSMsgBox("CPF Inválido.", 48)
                                    supVoltaCampo(mskcdRepresentante)
                                    mskcdRepresentante.Text = ssqlAlternativo
                                    Exit Sub
                                Else
                                    mskNrCPF.Text = mskcdRepresentante.Text
                                End If
                            Else
                                cboinPessoaFisicaJuridica.ListIndex = 1
                                mskNrCPF.Visible = False
                                mskNrCPF.Enabled = False
                                mskNrCNPJ.Visible = True
                                mskNrCNPJ.Enabled = True
                                msknrIdentidade.Visible = False

                                If Not supValidaCGC(mskcdRepresentante) Then
                                    supSMsgBox("CNPJ Inválido.", 48)
                                    supVoltaCampo(mskcdRepresentante)
                                    mskcdRepresentante.Text = ssqlAlternativo
                                    Exit Sub
                                Else
                                    mskNrCNPJ.Text = mskcdRepresentante.Text
                                End If
                            End If

                            mskcdRepresentante.Clear()
                        Else
                            ' The document belongs to an existing representative, so the field is
                            ' replaced by that representative's code and the rest of the handler
                            ' loads that record.
                            mskcdRepresentante.Text = tabClass!cdRepresentante.Value
                        End If
                        tabClass.Close()
                    End If
                End If

                If Val(mskcdRepresentante.Text) > 0 Then
                    codAux = Val(mskcdRepresentante.Text)

                    ' Either the current system is CM with the LC integration flag on and the
                    ' CM-to-LC test passing, or the system is LC and the LC-to-CM test passes.
                    If (ModXLIB.glbSistema.Sistema = enuSistemas.[CM] AndAlso ModXLIB.glbSistema.IntegracaoLC.Integrado AndAlso ModXLIB.funTestaIntegracao("LC", "CM", ModXLIB.glbDataBaseLC, ModXLIB.glbDataBaseODBCLC, ModXLIB.glbPlataformaLC)) _
                        OrElse (ModXLIB.glbSistema.Sistema = enuSistemas.[LC] AndAlso ModXLIB.funTestaIntegracao("CM", "LC", ModXLIB.glbDatabaseCM, ModXLIB.glbDatabaseODBCCM, ModXLIB.glbPlataformaCM)) Then

                        ' Finds processes whose legal representative code equals codAux while no
                        ' Representante row carries that code. The {0} placeholder receives
                        ' codAux.
                        sql.Clear()
                        sql.AppendLine("SELECT P.dtAnoProcesso")
                        sql.AppendLine("     , P.nrProcesso")
                        sql.AppendLine("     , P.cdRepLegal")
                        sql.AppendLine("  FROM PROPONENTE P")
                        sql.AppendLine(" WHERE NOT EXISTS (SELECT R.cdRepresentante")
                        sql.AppendLine("                     FROM REPRESENTANTE R")
                        sql.AppendLine("                    WHERE R.cdRepresentante = P.cdRepLegal)")
                        sql.AppendLine("   AND P.cdRepLegal = {0}", codAux)

                        Dim conPROPONENTE As DAORecordset

                        ' On CM the query runs with the LC ODBC and platform settings. glbDatabase
                        ' is passed in both branches.
                        If glbSistema.Sistema = enuSistemas.[CM] Then
                            If Not supCreateRecordset(sql.ToString, enuEndCursor, glbDatabase, glbDataBaseODBCLC, enuAbreRecordSet, glbPlataformaLC, conPROPONENTE) Then Exit Sub
                        Else
                            If Not supCreateRecordset(sql.ToString, enuEndCursor, glbDatabase, glbDataBaseODBC, enuAbreRecordSet, glbPlataforma, conPROPONENTE) Then Exit Sub
                        End If

                        Try
                            If Not conPROPONENTE.EOF Then
                                supSMsgBox("Esse código não pode ser utilizado pois está informado como Representante Legal no Processo " & conPROPONENTE!nrProcesso.Value & "/" & conPROPONENTE!dtAnoProcesso.Value & ".", 48)
                                ' The rejected code is replaced by the next available one, so the
                                ' Representante query built below uses the new code. The Finally
                                ' block closes the recordset whichever branch is taken.
                                mskcdRepresentante.Text = funProcuraProximoDisponivel()
                            End If
                        Finally
                            conPROPONENTE.Close()
                        End Try
                    End If
                End If

                ' This overwrites any document query stored in glbSQL earlier, so the final lookup
                ' is always by code.
                glbSQL = "SELECT * FROM Representante WHERE CdRepresentante = " & Val(mskcdRepresentante.Text)
            End If

            If Not supCreateRecordset(glbSQL, enuEndCursor, glbDatabase, glbDataBaseODBC, enuAbreRecordSet, glbPlataforma, tabClass) Then Exit Sub
            With tabClass

                ' No row for this code: a new record is started with only Grava enabled, and focus
                ' is sent to the name field.
                If .EOF Then
                    'Representante não cadastrado
                    sbbButtonBar.Buttons("Grava").Enabled = True

                    'Fecha o tabClass
                    tabClass.Close()

                    tabPrincipal.Enabled = True
                    tabPrincipal.Tab = 0
                    mskcdRepresentante.Enabled = False

                    subPosicionaCampoCargo()
                    subAdicionaFornecedorGrid()

                    supVoltaCampo(txtnmRepresentante)

                Else
                    ' Existing row: both Grava and Exclui are enabled.
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    mskcdRepresentante.Enabled = False
                    tabPrincipal.Enabled = True
                    tabPrincipal.Tab = 0

                    txtnmRepresentante.Text = !nmRepresentante.Value

                    ' DsCargo is loaded only when the prefeitura's UF is SP; otherwise mskdsCargo
                    ' keeps its current text.
                    If glbPrefeitura.sgUF = "SP" Then
                        Me.mskdsCargo.Text = !DsCargo.Value
                    End If

                    ' Maps the stored type to the layout. 1 gives list index 0 with CPF and
                    ' identity. 3 or 4 positions the combo through funPosicionaCombo and shows the
                    ' foreign document field. Any other value gives list index 1 with CNPJ.
                    If Val(!inPessoaFisicaJuridica.Value) = 1 Then
                        cboinPessoaFisicaJuridica.ListIndex = 0
                        mskNrCPF.Enabled = True
                        mskNrCPF.Visible = True
                        mskNrCNPJ.Enabled = False
                        mskNrCNPJ.Visible = False
                        msknrIdentidade.Visible = True
                    ElseIf Val(!inPessoaFisicaJuridica.Value) = 3 Or Val(!inPessoaFisicaJuridica.Value) = 4 Then
                        cboinPessoaFisicaJuridica.ListIndex = funPosicionaCombo(cboinPessoaFisicaJuridica, Val(!inPessoaFisicaJuridica.Value))
                        Me.msknrDocumentoEstrangeiro.Visible = True
                        Me.msknrDocumentoEstrangeiro.Enabled = True
                        mskNrCPF.Enabled = False
                        mskNrCPF.Visible = False
                        mskNrCNPJ.Enabled = False
                        mskNrCNPJ.Visible = False
                        msknrIdentidade.Visible = False
                    Else
                        cboinPessoaFisicaJuridica.ListIndex = 1
                        mskNrCPF.Enabled = False
                        mskNrCPF.Visible = False
                        mskNrCNPJ.Enabled = True
                        mskNrCNPJ.Visible = True
                        msknrIdentidade.Visible = False
                    End If

                    ' This second branch reads the combo state set just above: index 0 is CPF,
                    ' ItemData 3 or 4 is the foreign document, and the rest is CNPJ. A stored
                    ' number of 0 leaves the field empty and skips validation. A stored number
                    ' that fails validation exits the handler, so the address and contacts are not
                    ' loaded.
                    If cboinPessoaFisicaJuridica.ListIndex = 0 Then

                        If Val(!nrCNPJCPF.Value) = 0 Then
                            mskNrCPF.Clear
                        Else
                            mskNrCPF.Text = !nrCNPJCPF.Value
                        End If

                        If mskNrCPF.Text <> "" Then
                            If Not supValidaCPF(mskNrCPF) Then Exit Sub
                        End If

                        msknrIdentidade.Text = !nrIdentidade.Value

                    ElseIf cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) = 3 Or cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) = 4 Then

                        ' A null foreign document number becomes Nothing, so the field is left
                        ' without a value.
                        msknrDocumentoEstrangeiro.Text = If(modRotinas.IsNull(!NR_DOCUMENTO_ESTRANGEIRO.Value), Nothing, !NR_DOCUMENTO_ESTRANGEIRO.Value)

                    Else
                        If Val(!nrCNPJCPF.Value) = 0 Then
                            mskNrCNPJ.Clear
                        Else
                            mskNrCNPJ.Text = !nrCNPJCPF.Value
                        End If

                        If mskNrCNPJ.Text <> "" Then
                            If Not supValidaCGC(mskNrCNPJ) Then Exit Sub
                        End If
                    End If

                    ' Only the first address row is used. MoveNext advances past it and the
                    ' recordset is closed right after.
                    glbSQL = "SELECT * FROM EnderecoRepresentante WHERE cdRepresentante = " & Val(mskcdRepresentante.Text)
                    If Not supCreateRecordset(glbSQL, enuEndCursor, glbDatabase, glbDataBaseODBC, enuAbreRecordSet, glbPlataforma, tabEndereco) Then Exit Sub
                    If Not tabEndereco.EOF Then

                        ' A zero code clears the field. The descriptions are then looked up from
                        ' the accumulated codes, so the country must be filled before the state
                        ' and the state before the municipality. Each field that ends up non-empty
                        ' is locked against editing.
                        If tabEndereco!cdPais.Value = 0 Then
                            mskcdPais.Clear
                        Else
                            mskcdPais.Text = tabEndereco!cdPais.Value
                        End If

                        mskcdPais.Description = funProcuranmPais(Val(mskcdPais.Text))

                        If mskcdPais.Text <> "" Then
                            mskcdPais.Enabled = False
                        End If

                        If tabEndereco!cdUF.Value = 0 Then
                            mskcdUF.Clear
                        Else
                            mskcdUF.Text = tabEndereco!cdUF.Value
                        End If

                        mskcdUF.Description = funProcurasgUF(Val(mskcdPais.Text), Val(mskcdUF.Text), False)

                        If mskcdUF.Text <> "" Then
                            mskcdUF.Enabled = False
                        End If

                        If tabEndereco!cdMunicipio.Value = 0 Then
                            mskcdMunicipio.Clear

                        Else
                            mskcdMunicipio.Text = tabEndereco!cdMunicipio.Value
                        End If

                        mskcdMunicipio.Description = funProcuraNmMunicipio(Val(mskcdPais.Text), Val(mskcdUF.Text), Val(mskcdMunicipio.Text))
                        If mskcdMunicipio.Text <> "" Then
                            mskcdMunicipio.Enabled = False
                        End If

                        ' A street code of 0 means a free-text address: description, number,
                        ' neighbourhood and CEP go into the extra panel. Otherwise the coded
                        ' street panel is shown with the street code, segment and number.
                        If Val(tabEndereco!CdLogradouro.Value) = 0 Then
                            panLocalExtra.Visible = True
                            panLocalExtra.Enabled = True
                            panLogradouro.Visible = False
                            panLogradouro.Enabled = False

                            mskdsLogradouroExtra.Text = tabEndereco!dsEndereco.Value
                            msknrImovelExtra.Text = tabEndereco!nrImovel.Value
                            mskdsBairroExtra.Text = tabEndereco!nmBairro.Value
                            If tabEndereco!cdCep.Value = 0 Then
                                mskcdCepExtra.Clear
                            Else
                                mskcdCepExtra.Text = tabEndereco!cdCep.Value
                            End If
                        Else
                            panLocalExtra.Visible = False
                            panLocalExtra.Enabled = False
                            panLogradouro.Visible = True
                            panLogradouro.Enabled = True

                            If tabEndereco!CdLogradouro.Value = 0 Then
                                mskcdLogradouro.Clear
                            Else
                                mskcdLogradouro.Text = tabEndereco!CdLogradouro.Value
                            End If

                            mskcdLogradouro.Description = funProcuraNmLogradouro(Val(mskcdPais.Text), Val(mskcdUF.Text), Val(mskcdMunicipio.Text), Val(mskcdLogradouro.Text))
                            msknrSegmento.Text = tabEndereco!nrSegmento.Value
                            msknrImovel.Text = tabEndereco!nrImovel.Value
                        End If

                        txtdsComplementoLogradouro.Text = tabEndereco!dsComplementoLogradouro.Value
                        ' The street position is loaded only when both the street code and the
                        ' segment are positive. With the free-text address the segment field is
                        ' not filled here.
                        If (Val(mskcdLogradouro.Text) > 0) And (Val(msknrSegmento.Text) > 0) Then
                            subCarregaPosicaoLogradouro()

                        End If

                        tabEndereco.MoveNext()
                    End If
                    tabEndereco.Close()

                    ' The found-record branch closes tabClass here. The not-found branch closed it
                    ' earlier, before resetting the form.
                    tabClass.Close()
                End If
            End With

            'Grid - Contatos
            ReDim locContato(0)
            ' locContato is reset to one unused slot at index 0, and each contact row is appended
            ' after it. With 3 contacts the upper bound becomes 3, which is exactly the row count
            ' given to trgContato below.
            glbSQL = "SELECT * FROM ContatosRepresentante "
            glbSQL = glbSQL & " WHERE CdRepresentante = " & Val(mskcdRepresentante.Text)
            glbSQL = glbSQL & " ORDER BY CdRepresentante"
            If Not supCreateRecordset(glbSQL, enuEndCursor, glbDatabase, glbDataBaseODBC, enuAbreRecordSet, glbPlataforma, tabContatoClass) Then Exit Sub
            Do While Not tabContatoClass.EOF
                ReDim Preserve locContato(VB6ArrayMethods.UBound6(locContato, 1) + 1)
                ' Both cdTipoContato and inTipoContato take the cdTipoContato column, and the
                ' tooltip repeats the contact person's name. Every value is trimmed.
                locContato(VB6ArrayMethods.UBound6(locContato, 1)).cdTipoContato = Trim(tabContatoClass!cdTipoContato.Value)
                locContato(VB6ArrayMethods.UBound6(locContato, 1)).inTipoContato = Trim(tabContatoClass!cdTipoContato.Value)
                locContato(VB6ArrayMethods.UBound6(locContato, 1)).DsNumDescContato = Trim(tabContatoClass!DsNumDescContato.Value)
                locContato(VB6ArrayMethods.UBound6(locContato, 1)).nmPessoaContato = Trim(tabContatoClass!nmPessoaContato.Value)
                locContato(VB6ArrayMethods.UBound6(locContato, 1)).dsObservacao = Trim(tabContatoClass!dsObservacao.Value)
                locContato(VB6ArrayMethods.UBound6(locContato, 1)).dsToolTip = Trim(tabContatoClass!nmPessoaContato.Value)
                tabContatoClass.MoveNext()
            Loop
            tabContatoClass.Close()

            ' The row count comes from the array's upper bound, which skips the unused slot 0;
            ' with no contacts the grid gets 0 rows.
            trgContato.Rows = VB6ArrayMethods.UBound6(locContato, 1)
            trgContato.Refresh(0)

            ' These closing steps run for an existing representative, and also for a new one found
            ' through the EOF branch. They refresh the supplier grid and the cargo field, return
            ' to the first tab and send focus to the name field.
            subAdicionaFornecedorGrid()
            subPosicionaCampoCargo()
            tabPrincipal.Tab = 0
            supVoltaCampo(txtnmRepresentante)
        Catch ex As Exception
            ' Any exception raised in the handler ends up here. It is shown as a translated
            ' message built from Err, with style 16, and the handler ends without rethrowing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Class
