' Maintains Bairro records, each keyed by country, UF and municipality codes, and prints a list of
' them from a selection panel. Data entry runs through the Leave handlers in key order. The
' country is checked first, then the UF, whose numeric code is kept in txtCdSgUF.Tag and used by
' every query. Leaving the municipality proposes the next free code, and leaving the code decides
' between insert and update through glfInIncluir. The navigation buttons load nearby records of
' the same municipality, while the button bar saves, deletes after a reference check, clears, or
' opens the print panel. The lookup buttons pass their parameters to shared lookup routines
' through global variables and read the user's choice back from glbItemSelect.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrBairro
Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Insert-mode flag that sbbButtonBar_Grava reads to choose INSERT over UPDATE and to skip the
    ''' eSocial step on inserts. Only MskCdBairro_Leave sets it, when the typed code has no row.
    ''' That handler and all four navigation buttons reset it, so it reflects the most recent load
    ''' of a code.
    ''' </summary>
    Dim glfInIncluir As Short
    ''' <summary>
    ''' Set only while VerificaIntegridade scans the referencing tables. While it is set,
    ''' Form_QueryUnload refuses to close the form and Esc rebuilds the progress window instead of
    ''' closing.
    ''' </summary>
    Dim glfMantemFormAberto As Boolean

#Region "Controles"
    ''' <summary>
    ''' The five edit fields. txtCdSgUF shows the UF abbreviation in Text, and its Tag carries the
    ''' numeric UF code that every Bairro query filters on.
    ''' </summary>
    Public WithEvents mskCdPais As SUControls.ISUMask
    Public WithEvents txtCdSgUF As SUControls.ISUMask
    Public WithEvents MSkCdMunicipio As SUControls.ISUMask
    Public WithEvents MskCdBairro As SUControls.ISUMask
    Public WithEvents TxtNmBairro As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' picSelecao is the print panel. The Icd fields, chkTodos, optAlfa/optCodigo, cmdOK and
    ''' cmdCancela supply and control the report built in cmdOK_Click.
    ''' </summary>
    Public WithEvents picSelecao As SUControls.ISUPictureBox
    Public WithEvents mskIcdPais As SUControls.ISUMask
    Public WithEvents chkTodos As SUControls.ISUCheckBox
    Public WithEvents mskIcdMunicipio As SUControls.ISUMask
    ''' <summary>
    ''' The four navigation buttons load the previous, first, next and last Bairro of the
    ''' municipality currently on screen.
    ''' </summary>
    Public WithEvents cmdBairroAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents txtIcdUF As SUControls.ISUMask
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents optAlfa As SUControls.ISUOptionButton
    Public WithEvents cmdPrimeiroBairro As SUControls.ISUCommandButton
    Public WithEvents cmdProximoBairro As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoBairro As SUControls.ISUCommandButton
    Public WithEvents optCodigo As SUControls.ISUOptionButton
#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Switches between editing and the print panel. True disables the edit fields and the Limpa,
    ''' Imprime, Grava and Exclui buttons and shows picSelecao; False does the reverse. In both
    ''' directions the panel selection is reset, and on opening, focus goes to the print country
    ''' field.
    ''' </summary>
    Private Sub subHabilitaImpressao(ByVal parHabilita As Boolean)

        'Enable Button Bar
        mskCdPais.Enabled = Not parHabilita
        txtCdSgUF.Enabled = Not parHabilita
        MSkCdMunicipio.Enabled = Not parHabilita
        MskCdBairro.Enabled = Not parHabilita
        TxtNmBairro.Enabled = Not parHabilita
        sbbButtonBar.Buttons.Item("Limpa").Enabled = Not parHabilita
        sbbButtonBar.Buttons.Item("Imprime").Enabled = Not parHabilita
        sbbButtonBar.Buttons.Item("Grava").Enabled = Not parHabilita
        sbbButtonBar.Buttons.Item("Exclui").Enabled = Not parHabilita

        'Enable PictureBox
        If supAmbienteDesktop() Then
            ' On desktop only, the panel gets a fixed border, position and size, set through late
            ' binding with CObj.
            CObj(picSelecao).BorderStyle = 0
            CObj(picSelecao).Top = 580
            CObj(picSelecao).Left = 60
            CObj(picSelecao).Height = 2355
            CObj(picSelecao).Width = 7695
            CObj(picSelecao).ScaleWidth = 7665
            CObj(picSelecao).ScaleHeight = 2325
        End If

        picSelecao.Enabled = parHabilita
        picSelecao.Visible = parHabilita

        Call subLimpaSelecao()

        If parHabilita Then
            Call supVoltaCampo(mskIcdPais)
        End If
    End Sub
    Public Sub chkTodos_Click()
        Try
            If chkTodos.Value <> 0 Then
                mskIcdMunicipio.Clear()
                mskIcdMunicipio.Description = ""
                mskIcdMunicipio.Enabled = False
            Else
                mskIcdMunicipio.Enabled = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record with the largest code below the one on screen, within the same country, UF
    ''' and municipality. Example: with codes 3, 5 and 8 and 5 shown, the DESC query returns 3
    ''' first; with 3 shown nothing is found and the screen stays as it is. The first query only
    ''' checks that the municipality has any records, so the "no data" message appears only for an
    ''' empty municipality.
    ''' </summary>
    Public Sub cmdBairroAnterior_Click()
        Dim rs As DAORecordset

        Try
            ' desabilita o botão
            cmdBairroAnterior.Enabled = False

            ' A failed query is handled like an empty result. The button comes back, and focus
            ' returns to the code field if it is still editable, otherwise to the name, because
            ' the code is locked once a record is loaded.
            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                  "                FROM Bairro " & vbCrLf &
                                  "                WHERE CdPais = " & Val(mskCdPais.Text) & vbCrLf &
                                  "                    AND CdUF = " & Val(txtCdSgUF.Tag) & vbCrLf &
                                  "                    AND CdMunicipio = " & Val(MSkCdMunicipio.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                cmdBairroAnterior.Enabled = True
                If MskCdBairro.Enabled Then
                    Call supVoltaCampo(MskCdBairro)
                Else
                    Call supVoltaCampo(TxtNmBairro)
                End If
                Exit Sub
            End If

            Try
                If (rs.EOF) Then
                    Call supSMsgBox("Não há dados a serem consultados.", vbExclamation + vbOKOnly)
                    cmdBairroAnterior.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If
            Finally
                ' Closing in Finally means the Exit Sub inside the Try still releases the
                ' recordset before rs is reused for the second query.
                rs.Close()
            End Try

            ' Val of an empty code gives 0, so with no code on screen this filter only finds rows
            ' with negative codes.
            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                  "                FROM Bairro " & vbCrLf &
                                  "                WHERE CdPais = " & Val(mskCdPais.Text) & vbCrLf &
                                  "                    AND CdUF = " & Val(txtCdSgUF.Tag) & vbCrLf &
                                  "                    AND CdMunicipio = " & Val(MSkCdMunicipio.Text) & vbCrLf &
                                  "                    AND CdBairro < " & Val(MskCdBairro.Text) & vbCrLf &
                                  "                ORDER BY CdBairro DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                cmdBairroAnterior.Enabled = True
                If MskCdBairro.Enabled Then
                    Call supVoltaCampo(MskCdBairro)
                Else
                    Call supVoltaCampo(TxtNmBairro)
                End If
                Exit Sub
            End If

            Try
                If rs.EOF Then
                    cmdBairroAnterior.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If
                ' Only the first row is read, because the DESC ordering puts the nearest lower
                ' code first.
                MskCdBairro.Text = rs!cdBairro.Value
                TxtNmBairro.Text = rs!NmBairro.Value
            Finally
                rs.Close()
            End Try

            ' A loaded record becomes an update target. Insert mode is cleared, Grava and Exclui
            ' follow the form's permissions, and the four key fields are locked so the key cannot
            ' change under the loaded name.
            glfInIncluir = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            MskCdBairro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            MSkCdMunicipio.Enabled = False
            cmdBairroAnterior.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing unless cmdCancela is the active control. This is why Form_KeyPress moves focus
    ''' to it before calling here for Esc.
    ''' </summary>
    Public Sub cmdCancela_Click()
        Try
            If Form.ActiveControl6 IsNot cmdCancela Then
                Exit Sub
            End If

            Call subHabilitaImpressao(False)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' While VerificaIntegridade runs, closing is refused through Cancel. The progress window is
    ''' then rebuilt with the same texts that function uses.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If glfMantemFormAberto Then
                Cancel = True
                Call InstanciaProgressoDestroi()
                Call InstanciaProgressoCria("Processando", 1, True, "Aguarde...", "Verificando Integridade", " ", " ", False)
                Call InstanciaProgressoAtualiza("", "Aguarde...", "Verificando Integridade", " ", 0.0#)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The lookup needs the UF abbreviation and the municipality first. A chosen code is written
    ''' into the field, and a TAB is sent so MskCdBairro_Leave loads the record as if it had been
    ''' typed.
    ''' </summary>
    Public Sub MskCdBairro_ButtonClick()
        Try
            ' DoEvents6 lets pending UI events run before the fields are read.
            DoEvents6()

            If txtCdSgUF.Text = "" Then
                Call supVoltaCampo(txtCdSgUF)
                Exit Sub
            ElseIf Not supCampoPreenchido(MSkCdMunicipio) Then
                Exit Sub
            End If

            ' Val turns blank fields into 0, and those numbers go straight into the lookup SQL
            ' built by ConsultaBairro.
            ConsultaBairro(CDbl(Val(mskCdPais.Text)), CDbl(Val(txtCdSgUF.Tag)), CDbl(Val(MSkCdMunicipio.Text)))

            Call supVoltaCampo(MskCdBairro)
            ' An empty glbItemSelect means the lookup was closed without a choice, so the field
            ' keeps its value and no TAB is sent.
            If glbItemSelect <> "" Then
                MskCdBairro.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The UF lookup is filtered by the print country passed in glbParametro, so that country must
    ''' be filled and numeric first.
    ''' </summary>
    Public Sub txtIcdUF_ButtonClick()
        Try
            DoEvents6()

            If Not supCampoPreenchido(mskIcdPais) Then
                Exit Sub
            ElseIf Not IsNumeric6(mskIcdPais.Text) Then
                Call supVoltaCampo(mskIcdPais)
                Exit Sub
            End If

            glbParametro = mskIcdPais.Text
            Call ConsultaTabela("Unidade Federação", "")

            Call supVoltaCampo(txtIcdUF)
            If glbItemSelect <> "" Then
                ' Each of the three supRetiraRetorno results overwrites Text, so the field ends
                ' with the third value taken. txtIcdUF_Leave then resolves the text again through
                ' ProcuraUF.
                txtIcdUF.Text = supRetiraRetorno()
                txtIcdUF.Text = supRetiraRetorno()
                txtIcdUF.Text = supRetiraRetorno()
                Call SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Needs both the UF text and its numeric Tag, meaning a UF already resolved by
    ''' txtCdSgUF_Leave. The country and the UF code reach the lookup through glbParametro and
    ''' glbParametro1.
    ''' </summary>
    Public Sub MSkCdMunicipio_ButtonClick()
        Try
            DoEvents6()

            If txtCdSgUF.Text = "" Or txtCdSgUF.Tag = "" Then
                Call supVoltaCampo(txtCdSgUF)
                Exit Sub
            End If

            glbParametro = mskCdPais.Text
            glbParametro1 = Val(txtCdSgUF.Tag)
            Call ConsultaTabela("Municipio", "")

            Call supVoltaCampo(MSkCdMunicipio)
            If glbItemSelect <> "" Then
                MSkCdMunicipio.Text = supRetiraRetorno()
                Call SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The country lookup takes no parameters. The choice is used whole from glbItemSelect, and the
    ''' TAB runs mskCdPais_Leave to fill the description.
    ''' </summary>
    Public Sub mskCdPais_ButtonClick()
        Try
            DoEvents6()

            Call ConsultaTabela("Países", "")

            Call supVoltaCampo(mskCdPais)
            If glbItemSelect <> "" Then
                mskCdPais.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Edit-field counterpart of txtIcdUF_ButtonClick, filtered by mskCdPais. After three reads of
    ''' supRetiraRetorno, the third value is left in Text for txtCdSgUF_Leave to resolve.
    ''' </summary>
    Public Sub txtCdSgUF_ButtonClick()
        Try
            DoEvents6()

            glbParametro = mskCdPais.Text
            Call ConsultaTabela("Unidade Federação", "")

            Call supVoltaCampo(txtCdSgUF)
            If glbItemSelect <> "" Then
                txtCdSgUF.Text = supRetiraRetorno()
                txtCdSgUF.Text = supRetiraRetorno()
                txtCdSgUF.Text = supRetiraRetorno()
                Call SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the loaded record in this order: permission, reference check, user confirmation,
    ''' authorization, then one transaction holding the log entry, the DELETE and the cleanup calls.
    ''' A refusal at any earlier step returns before anything is written.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supPermiteExclusao(Form, False, True) Then Exit Sub

            ' VerificaIntegridade returns the name of the first other table still holding this
            ' country/UF/municipality/code combination, or an empty string. glbParametro carries
            ' that name into the message.
            glbParametro = VerificaIntegridade()
            If glbParametro <> "" Then
                Call supSMsgBox("Este bairro está cadastrado para " & glbParametro & ".", vbExclamation + vbOKOnly)
                Call supVoltaCampo(TxtNmBairro)
                Exit Sub
            End If
            If Not supConfirmaExclusao() Then
                Call supVoltaCampo(TxtNmBairro)
                Exit Sub
            End If

            ' Authorization is asked only after the user has confirmed, so a refusal here leaves
            ' the record and the screen untouched.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' If the DELETE reports failure, the transaction is rolled back and the screen is left
            ' as it is. An exception also rolls back and is rethrown to the outer handler, which
            ' reports it through supTrataErro.
            Call supBeginTrans()
            Try
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC BAIRRO-" & "cdPais:" & mskCdPais.Text & " CdUF:" & (Val(txtCdSgUF.Tag) & " CdMunicipio: " & MSkCdMunicipio.Text) & " CdBairro:" & MskCdBairro.Text)
                If Not supCreateRecordset("DELETE FROM Bairro " & vbCrLf &
                                      "                    WHERE cdPais = " & Val(mskCdPais.Text) & vbCrLf &
                                      "                        AND cdUF = " & Val(txtCdSgUF.Tag) & vbCrLf &
                                      "                        AND cdMunicipio = " & Val(MSkCdMunicipio.Text) & vbCrLf &
                                      "                        AND cdBairro = " & Val(MskCdBairro.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' These run inside the transaction after the DELETE, with the same arguments
                ' sbbButtonBar_Grava uses after a save.
                Call DeletaFiltroResultadoCod(0, 0, 9)
                Call DeletaFiltroResultadoCod(0, 0, 25)

                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            ' The record on screen has a name, so subLimpa clears only the code and name, keeps
            ' the location and proposes the next code. Focus therefore usually lands on the code
            ' field, and on the country only if no country is left.
            Call subLimpa()
            If Val(mskCdPais.Text) = 0 Then
                Call supVoltaCampo(mskCdPais)
            Else
                Call supVoltaCampo(MskCdBairro)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the screen as one statement: INSERT when glfInIncluir is set, otherwise an UPDATE of
    ''' the name only, since the key fields are locked once a record is loaded. The statement, log
    ''' entry and cleanup calls share one transaction. After commit, an update may be forwarded to
    ''' eSocial, and then the form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim SQLCommand As String

        Try
            ' The code must be a filled number and the name must be non-empty before authorization
            ' is even asked.
            If Not supNumericoPreenchido(MskCdBairro, False) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(TxtNmBairro) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Call supBeginTrans()
            Try
                If glfInIncluir Then
                    ' Numbers go in through Val. The name is wrapped in double quotes with each
                    ' embedded quote doubled, so a name typed as Vila "A" is sent as "Vila ""A"""
                    ' and stays one literal.
                    SQLCommand = "INSERT INTO Bairro " & vbCrLf &
                                 "                        (" & vbCrLf &
                                 "                            cdpais" & vbCrLf &
                                 "                            ,CdUF" & vbCrLf &
                                 "                            ,CdMunicipio" & vbCrLf &
                                 "                            ,cdBairro" & vbCrLf &
                                 "                            ,nmBairro" & vbCrLf &
                                 "                        ) " & vbCrLf &
                                 "                        VALUES " & vbCrLf &
                                 "                        (" & vbCrLf &
                                 "                            " & Val(mskCdPais.Text) & vbCrLf &
                                 "                            ," & Val(txtCdSgUF.Tag) & vbCrLf &
                                 "                            ," & Val(MSkCdMunicipio.Text) & vbCrLf &
                                 "                            ," & Val(MskCdBairro.Text) & vbCrLf &
                                 "                            ,""" & Replace(TxtNmBairro.Text, """", """""") & """" & vbCrLf &
                                 "                        )"
                Else
                    SQLCommand = "UPDATE Bairro SET " & vbCrLf &
                                 "                            NmBairro = """ & Replace(TxtNmBairro.Text, """", """""") & """" & vbCrLf &
                                 "                        WHERE CdPais = " & Val(mskCdPais.Text) & "  " & vbCrLf &
                                 "                            AND CdUF = " & Val(txtCdSgUF.Tag) & vbCrLf &
                                 "                            AND CdMunicipio = " & Val(MSkCdMunicipio.Text) & vbCrLf &
                                 "                            AND CdBairro = " & Val(MskCdBairro.Text)
                End If

                ' A reported failure rolls back with no message here and keeps the form as typed.
                If Not supCreateRecordset(SQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppendOnly, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The log tag is INC for an insert and ALT for an update, followed by the full
                ' key.
                Call supLogAtualizacao(sbbButtonBar.Menu, IIf(glfInIncluir, "INC", "ALT") & " BAIRRO-" & "cdPais:" & mskCdPais.Text & " CdUF:" & Val(txtCdSgUF.Tag) & " CdMunicipio: " & MSkCdMunicipio.Text & " CdBairro:" & MskCdBairro.Text)

                Call DeletaFiltroResultadoCod(0, 0, 9)
                Call DeletaFiltroResultadoCod(0, 0, 25)

                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            ' Only updates of an existing Bairro are forwarded, and only when eSocialFila reports
            ' an initial load sent for either of the two event codes checked. This runs after the
            ' commit, so an error here leaves the save in place but skips supLimpaForm.
            If Not glfInIncluir Then
                If eSocialFila.eSocial_EnviadoCargaInicialEvento(2200, 0) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(2300, 0) Then
                    ' The text values and the Val of the Tag are converted implicitly to
                    ' EnviaeSocial's Integer parameters.
                    Call EnviaeSocial(mskCdPais.Text, Val(txtCdSgUF.Tag), MSkCdMunicipio.Text, MskCdBairro.Text)
                End If
            End If

            Call supLimpaForm(Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a parenthesised subquery of cdPessoa values for people tied to this Bairro and hands
    ''' it to clseSocialLayoutS2200.ObtemFuncionarioPessoa. The progress window is destroyed in
    ''' Finally whether or not that call succeeds.
    ''' </summary>
    Private Sub EnviaeSocial(ByVal parCdPais As Integer, ByVal parCdUF As Integer, ByVal parCdMunicipio As Integer, ByVal parcdBairro As Integer)
        Try
            Call InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)


            Dim oS2200 As New clseSocialLayoutS2200
            ' First branch: people whose cdLogradouro has a POSICAOLOGRADOURO row in this Bairro,
            ' matched on country, UF and municipality too.
            Dim strSQLFuncionario As String = "(SELECT P.cdPessoa FROM Pessoa P, POSICAOLOGRADOURO L"
            strSQLFuncionario += "  WHERE P.cdPais = L.cdPais AND P.cdUF = L.cdUF AND P.cdMunicipio = L.cdMunicipio AND P.cdLogradouro = L.cdLogradouro"
            strSQLFuncionario += "    AND L.cdPais = " & parCdPais & " AND L.cdUF = " & parCdUF & " AND L.cdMunicipio = " & parCdMunicipio & " AND L.cdBairro = " & parcdBairro
            strSQLFuncionario += " UNION "
            ' Second branch: people with an ENDERECOPESSOA row naming this Bairro whose own PESSOA
            ' country, UF and municipality match. UNION removes people found by both branches.
            strSQLFuncionario += " SELECT P2.cdPessoa FROM ENDERECOPESSOA E, PESSOA P2"
            strSQLFuncionario += "  WHERE P2.CdPessoa = E.CdPessoa AND P2.cdPais = " & parCdPais & " AND P2.cdUF = " & parCdUF & " AND P2.cdMunicipio = " & parCdMunicipio & " AND E.cdBairro = " & parcdBairro & ")"
            oS2200.ObtemFuncionarioPessoa(strSQLFuncionario)
        Finally
            Call InstanciaProgressoDestroi()
        End Try

    End Sub
    ''' <summary>
    ''' Print-panel counterpart of mskCdPais_ButtonClick. The TAB runs mskIcdPais_Leave, which also
    ''' clears the UF and municipality chosen for the previous country.
    ''' </summary>
    Public Sub mskIcdPais_ButtonClick()
        Try
            DoEvents6()

            Call ConsultaTabela("Países", "")

            Call supVoltaCampo(mskIcdPais)
            If glbItemSelect <> "" Then
                mskIcdPais.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only opens the panel; the report itself is produced by cmdOK_Click.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Call subHabilitaImpressao(True)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Each press clears one level through subLimpa: first the loaded code and name, then, with the
    ''' name already empty, the whole location. Focus then goes to whichever field is first left to
    ''' fill.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call subLimpa()
            If Val(mskCdPais.Text) = 0 Then
                Call supVoltaCampo(mskCdPais)
            Else
                Call supVoltaCampo(MskCdBairro)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Prints the Bairro list for the chosen country and UF, either for one municipality or for all
    ''' of them when chkTodos is checked. Rows are grouped under country, UF and municipality
    ''' headings. They are ordered by municipality code, then by name and code or by code alone
    ''' depending on optAlfa, and a heading line is printed only when its value changes from the
    ''' previous row.
    ''' </summary>
    Public Sub cmdOK_Click()
        Dim strTituloCabec As String
        Dim strLinha As String = ""
        Dim rls As DAORecordset
        Dim strUF As String
        Dim strMunicipio As String = ""
        Const intColuna1 As Short = 1

        Try
            ' Ignores the event unless OK is the active control, the same guard used in
            ' cmdCancela_Click.
            If Form.ActiveControl6 IsNot cmdOK Then Exit Sub

            If Not supCampoPreenchido(mskIcdPais) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(txtIcdUF) Then
                Exit Sub
            ElseIf chkTodos.Checked = False Then
                If Not supCampoPreenchido(mskIcdMunicipio) Then Exit Sub
            End If

            ' The municipality filter is added only when chkTodos is unchecked, and the join
            ' supplies NmMunicipio for the headings. Example: with optAlfa set, the ordering is
            ' BAIRRO.cdMunicipio, nmBairro, cdBairro.
            If Not supCreateRecordset("SELECT " & vbCrLf &
                                  "                    Bairro.*" & vbCrLf &
                                  "                    ,Municipio.NmMunicipio " & vbCrLf &
                                  "                FROM Bairro " & vbCrLf &
                                  "                INNER JOIN Municipio " & vbCrLf &
                                  "                    ON Bairro.cdPais = Municipio.cdPais " & vbCrLf &
                                  "                    AND Bairro.cdUF = Municipio.cdUF " & vbCrLf &
                                  "                    AND Bairro.cdMunicipio = Municipio.cdMunicipio " & vbCrLf &
                                  "                WHERE Bairro.cdPais = " & Val(mskIcdPais.Text) & vbCrLf &
                                  "                    AND Bairro.cdUF = " & Val(txtIcdUF.Tag) & " " & vbCrLf &
                                  "                    " & IIf(chkTodos.Checked = False, "    AND BAIRRO.cdMunicipio = " & Val(mskIcdMunicipio.Text), "") & vbCrLf &
                                  "                ORDER BY BAIRRO.cdMunicipio " & vbCrLf &
                                  "                    ," & (IIf(optAlfa.Value, "nmBairro, cdBairro", " cdBairro")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rls) Then
                Exit Sub
            End If

            Try

                ' The Exit Sub still passes through the Finally below, which closes rls.
                If rls.EOF Then
                    Call supSMsgBox("Bairros não cadastrados.", vbExclamation + vbOKOnly)
                    Exit Sub
                End If

                ' The header combines the company name in upper case with the order label. The
                ' month of glbDtRef is appended when the report is initialised.
                strTituloCabec = "<@" & UCase(glbNomeEmpresa) & " @><@" & IIf(optAlfa.Value, " Alfabetica", " Numérica") & " @>"

                ' Inicializa variavel Colunas do relatório (2 colunas)
                ReDimGlbColunas(0)

                ' Inicializa relatório. Se não conseguir retorna ao menu de relatório
                If Not supInicializaRelatorio(1, strTituloCabec & "<@" & Format6(glbDtRef, " mm/yyyy", 0, 0) & "@>", Nothing) Then

                    Exit Sub

                End If

                ' Detail lines fill glbColunas(1) and glbColunas(2), so fewer than two defined
                ' columns cancels the report with a message.
                If UBoundGlbColunas < 2 Then
                    glbRelatorioCancelado = True
                    Call supSMsgBox("Falta definição da(s) coluna(s) do relatório.", vbExclamation + vbOKOnly)
                Else

                    ' Reseta variaveis de controle
                    Dim strPaisCtl As String = " "

                    ' Procura descrição da Unidade Federação
                    Do While Not rls.EOF
                        ' strPaisCtl starts as a blank that no country code equals, so the first
                        ' row prints the country and UF headings. strMunicipio is reset there so
                        ' the municipality heading follows. Example: rows in municipalities 10, 10
                        ' and 12 get a municipality heading before the first and third rows only.
                        If strPaisCtl <> rls!cdPais.Value Then

                            strLinha = Space(80)

                            supMontaLinha(strLinha, "País: " & UCase(rls!cdPais.Value) & " - " & ProcuraPais(rls!cdPais.Value), 80, "E", intColuna1)

                            Call supImprimeLinha(strLinha, "")

                            strLinha = Space(80)

                            ' ProcuraUF returns its result through glbItemSelect. The first
                            ' supRetiraRetorno value is discarded and the second is printed after
                            ' the UF code; if the UF is not found, the UF heading is skipped.
                            glbItemSelect = ProcuraUF(rls!cdPais.Value, rls!cdUF.Value)

                            If glbItemSelect <> "" Then
                                strUF = supRetiraRetorno()
                                strUF = supRetiraRetorno()

                                supMontaLinha(strLinha, "Unidade Federação: " & UCase(rls!cdUF.Value) & " - " & strUF, 80, "E", intColuna1)

                                Call supImprimeLinha(strLinha, "")

                            End If

                            strPaisCtl = rls!cdPais.Value
                            strMunicipio = " "

                        End If

                        If strMunicipio <> rls!cdMunicipio.Value Then

                            strLinha = Space(80)

                            supMontaLinha(strLinha, "Município: " & UCase(rls!cdMunicipio.Value) & " - " & rls!nmMunicipio.Value, 80, "E", intColuna1)

                            Call supImprimeLinha(strLinha, "")

                            strMunicipio = rls!cdMunicipio.Value

                        End If

                        ' Code and name fill the two report columns for
                        ' supMontaImprimeLinhaDetalhe. A cancel raised while printing ends the
                        ' loop after the current row.
                        glbColunas(1).dsTexto = (rls!cdBairro.Value)
                        glbColunas(2).dsTexto = (rls!NmBairro.Value)

                        supMontaImprimeLinhaDetalhe()

                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        rls.MoveNext()

                    Loop

                End If

                ' Runs after a cancel or a missing-column message as well, and rls is closed in
                ' Finally on every path.
                supFinalizaRelatorio(Nothing)
            Finally
                rls.Close()
            End Try
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the lowest code of the current municipality with TOP 1 and ORDER BY CdBairro, locks
    ''' the key as cmdBairroAnterior_Click does, and puts the cursor on the name.
    ''' </summary>
    Public Sub cmdPrimeiroBairro_Click()
        Dim rs As DAORecordset

        Try
            'desabilita o botão
            cmdPrimeiroBairro.Enabled = False

            If Not supCreateRecordset("Select Top 1 * from Bairro Where " &
                                  "CdPais = " & Val(mskCdPais.Text) & " and " &
                                  "CdUF = " & Val(txtCdSgUF.Tag) & " And " &
                                  "CdMunicipio = " & Val(MSkCdMunicipio.Text) & " " &
                                  "Order by CdBairro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                cmdPrimeiroBairro.Enabled = True
                If MskCdBairro.Enabled Then
                    Call supVoltaCampo(MskCdBairro)
                Else
                    Call supVoltaCampo(TxtNmBairro)
                End If
                Exit Sub
            End If

            Try
                ' The single query also serves as the empty check: zero rows means the
                ' municipality has no Bairro at all.
                If (rs.RecordCount = 0) Then
                    Call supSMsgBox("Não há dados a serem consultados.", vbExclamation + vbOKOnly)
                    cmdPrimeiroBairro.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If

                MskCdBairro.Text = rs("cdBairro").Value
                TxtNmBairro.Text = rs("NmBairro").Value

            Finally
                rs.Close()
            End Try

            glfInIncluir = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            MskCdBairro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            MSkCdMunicipio.Enabled = False
            Call supVoltaCampo(TxtNmBairro)

            cmdPrimeiroBairro.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the smallest code above the one on screen. Example: with codes 3, 5 and 8 and 5 shown,
    ''' 8 is loaded; with 8 shown nothing changes. With the field empty, Val gives 0 and the lowest
    ''' positive code is loaded.
    ''' </summary>
    Public Sub cmdProximoBairro_Click()
        Dim rs As DAORecordset

        Try
            'desabilita o botão
            cmdProximoBairro.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 " & vbCrLf &
                                  "                    CdBairro " & vbCrLf &
                                  "                FROM Bairro " & vbCrLf &
                                  "                WHERE CdPais = " & Val(mskCdPais.Text) & "  " & vbCrLf &
                                  "                    AND CdUF = " & Val(txtCdSgUF.Tag) & " " & vbCrLf &
                                  "                    AND CdMunicipio = " & Val(MSkCdMunicipio.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                cmdProximoBairro.Enabled = True
                If MskCdBairro.Enabled Then
                    Call supVoltaCampo(MskCdBairro)
                Else
                    Call supVoltaCampo(TxtNmBairro)
                End If
                Exit Sub
            End If

            Try
                ' The first query only confirms that the municipality has rows, so the "no data"
                ' message is not shown when merely nothing lies above the current code.
                If rs.RecordCount = 0 Then
                    Call supSMsgBox("Não há dados a serem consultados.", vbExclamation + vbOKOnly)
                    cmdProximoBairro.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If


                If Not supCreateRecordset("SELECT TOP 1 * " & vbCrLf &
                                      "                    FROM Bairro " & vbCrLf &
                                      "                    WHERE CdPais = " & Val(mskCdPais.Text) & "  " & vbCrLf &
                                      "                        AND CdUF = " & Val(txtCdSgUF.Tag) & "  " & vbCrLf &
                                      "                        AND CdMunicipio = " & Val(MSkCdMunicipio.Text) & " " & vbCrLf &
                                      "                        AND CdBairro > " & Val(MskCdBairro.Text) & vbCrLf &
                                      "                    ORDER BY CdBairro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                    cmdProximoBairro.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If
                ' Nothing above the current code: the screen stays as it is and only the button
                ' and focus are restored.
                If rs.RecordCount = 0 Then
                    cmdProximoBairro.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If
                MskCdBairro.Text = rs("cdBairro").Value
                TxtNmBairro.Text = rs("NmBairro").Value
            Finally
                rs.Close()
            End Try

            glfInIncluir = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            MskCdBairro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            MSkCdMunicipio.Enabled = False

            Call supVoltaCampo(TxtNmBairro)

            cmdProximoBairro.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Needs the print UF and country. The UF Tag goes through CShort and CStr into glbParametro1,
    ''' so it must hold a number, which txtIcdUF_Leave places there.
    ''' </summary>
    Public Sub mskIcdMunicipio_ButtonClick()
        Try
            DoEvents6()

            If Not supCampoPreenchido(txtIcdUF) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(mskIcdPais) Then
                Exit Sub
            End If

            glbParametro = mskIcdPais.Text
            glbParametro1 = CStr(CShort(txtIcdUF.Tag))
            Call ConsultaTabela("Municipio", "")

            Call supVoltaCampo(mskIcdMunicipio)
            If glbItemSelect <> "" Then
                mskIcdMunicipio.Text = supRetiraRetorno()
                Call SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the highest code. The first row of the DESC query is the answer, and its EOF doubles
    ''' as the check for an empty municipality.
    ''' </summary>
    Public Sub cmdUltimoBairro_Click()
        Dim rs As DAORecordset

        Try
            'desabilita o botão
            cmdUltimoBairro.Enabled = False

            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                  "                FROM Bairro " & vbCrLf &
                                  "                WHERE CdPais = " & Val(mskCdPais.Text) & vbCrLf &
                                  "                    AND CdUF = " & Val(txtCdSgUF.Tag) & vbCrLf &
                                  "                    AND CdMunicipio = " & Val(MSkCdMunicipio.Text) & vbCrLf &
                                  "                ORDER BY CdBairro DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                cmdUltimoBairro.Enabled = True
                If MskCdBairro.Enabled Then
                    Call supVoltaCampo(MskCdBairro)
                Else
                    Call supVoltaCampo(TxtNmBairro)
                End If
                Exit Sub
            End If

            Try
                If (rs.EOF) Then
                    Call supSMsgBox("Não há dados a serem consultados.", vbExclamation + vbOKOnly)
                    cmdUltimoBairro.Enabled = True
                    If MskCdBairro.Enabled Then
                        Call supVoltaCampo(MskCdBairro)
                    Else
                        Call supVoltaCampo(TxtNmBairro)
                    End If
                    Exit Sub
                End If

                MskCdBairro.Text = rs!cdBairro.Value
                TxtNmBairro.Text = rs!NmBairro.Value
            Finally
                rs.Close()
            End Try

            glfInIncluir = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            MskCdBairro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            MSkCdMunicipio.Enabled = False

            Call supVoltaCampo(TxtNmBairro)

            cmdUltimoBairro.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the global parameters of the generic lookup (title, table, displayed fields and
    ''' headers, return field, SQL ordered by name, and connection) and opens it with
    ''' supConsultaTabela. The caller reads the choice from glbItemSelect afterwards.
    ''' </summary>
    Private Sub ConsultaBairro(ByVal CPais As Object, ByVal CUF As Object, ByVal CMunicipio As Object)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbTituloConsulta = "Bairro"
        glbNomeTabela = "Bairro"
        ' glbCampo and glbNomeColunas list the same two columns in the same order, code then name,
        ' and glbRetorno names the one handed back.
        glbCampo = "[cdBairro] [nmBairro]"
        glbTamanhoColunas = ""
        glbNomeColunas = "[Código] [Nome]"
        glbRetorno = "cdBairro"
        glbSQL = "Select * from Bairro "
        glbSQL &= "where cdPais=" & CPais & " "
        glbSQL &= "And cdUF=" & CUF & " "
        glbSQL &= "And cdMunicipio=" & CMunicipio & " "
        glbSQL &= "order by nmBairro"
        glbNomeDatabase = ""

        glbConnect = glbDatabaseEmpresaODBC.Connect

        Call supConsultaTabela("", Nothing)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub
    ''' <summary>
    ''' Esc (ASCII 27) closes the form when the print panel is hidden, unless an integrity check is
    ''' running, in which case the progress window is rebuilt instead. With the panel shown, Esc
    ''' acts as Cancel; focus moves to cmdCancela first because cmdCancela_Click ignores calls made
    ''' while another control is active.
    ''' </summary>
    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        Try
            If KeyAscii = 27 Then
                If Not picSelecao.Visible Then
                    If glfMantemFormAberto Then
                        Call InstanciaProgressoDestroi()
                        Call InstanciaProgressoCria("Processando", 1, True, "Aguarde...", "Verificando Integridade", " ", " ", False)
                        Call InstanciaProgressoAtualiza("", "Aguarde...", "Verificando Integridade", " ", 0.0#)
                    Else
                        Call supFechaForm()
                    End If
                Else
                    Call supVoltaCampo(cmdCancela)
                    cmdCancela_Click()
                End If

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: default properties first, then edit mode with the panel hidden, then
    ''' subLimpa, which opens the fields and turns Grava and Exclui off until a record is loaded.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            Call subHabilitaImpressao(False)
            Call subLimpa()
            Call supVoltaCampo(mskCdPais)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Lets unloading go on even if destroying the progress window raises an error.
        On Error Resume Next
        Call InstanciaProgressoDestroi()

    End Sub
    ''' <summary>
    ''' Proposes MAX(CdBairro) + 1 for the location. MAX over no rows is NULL, which gives 1 for a
    ''' municipality without any Bairro, and a failed query gives 0. Example: codes 1, 2 and 7 give
    ''' 8, so gaps are not reused. The result is a Short, so it must fit that range.
    ''' </summary>
    Private Function FunProcuraProxCdBairro(ByVal parCdPais As Object, ByVal parCdSgUF As Object, ByVal parCdMunicipio As Object) As Short
        Dim rs As DAORecordset

        If Not supCreateRecordset("SELECT MAX(CdBairro) + 1 AS ProxCdBairro " & vbCrLf &
                              "            FROM BAIRRO " & vbCrLf &
                              "            WHERE CdPais = " & Val(parCdPais) & vbCrLf &
                              "                AND CdUF = " & Val(parCdSgUF) & vbCrLf &
                              "                AND CdMunicipio = " & parCdMunicipio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
            Return 0
        End If

        Try
            If IsNull(rs("ProxCdBairro").Value) Then
                Return 1
            Else
                Return rs("ProxCdBairro").Value
            End If
        Finally
            rs.Close()
        End Try

    End Function
    ''' <summary>
    ''' Decides between editing and inserting for the typed code. Moving to a navigation button or
    ''' back to a location field exits early so that control acts first. Once the location and code
    ''' validate, the key is locked and a lookup either loads the name and enables Exclui or, when
    ''' no row exists, sets glfInIncluir so Grava inserts.
    ''' </summary>
    Public Sub MskCdBairro_Leave()
        Dim rs As DAORecordset

        Try
            If Form.ActiveControl6 Is cmdPrimeiroBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdProximoBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdUltimoBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdBairroAnterior Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is MSkCdMunicipio Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is txtCdSgUF Then
                Exit Sub
            End If

            ' If any part of the location is missing, the location fields are reopened so the
            ' checks below can send the user back to them.
            If Val(mskCdPais.Text) = 0 Or Val(MSkCdMunicipio.Text) = 0 Or txtCdSgUF.Text = "" Then

                mskCdPais.Enabled = True
                MSkCdMunicipio.Enabled = True
                txtCdSgUF.Enabled = True

            End If

            'Validar Campo
            If Not supNumericoPreenchido(mskCdPais, False) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(txtCdSgUF) Then
                Exit Sub
            ElseIf Not supNumericoPreenchido(MSkCdMunicipio, False) Then
                Exit Sub
            ElseIf Not supValidaCampo(MskCdBairro) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(MskCdBairro) Then
                Exit Sub
            End If

            ' The key is locked before the lookup, so the record keeps this key until subLimpa
            ' reopens the fields.
            MskCdBairro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            MSkCdMunicipio.Enabled = False

            glfInIncluir = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                  "                FROM Bairro " & vbCrLf &
                                  "                WHERE CdPais = " & Val(mskCdPais.Text) & vbCrLf &
                                  "                    AND CdUF = " & Val(txtCdSgUF.Tag) & vbCrLf &
                                  "                    AND CdMunicipio = " & Val(MSkCdMunicipio.Text) & vbCrLf &
                                  "                    AND CdBairro = " & Val(MskCdBairro.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            Try
                ' No row means a new Bairro. Exclui stays as it was, and the name is left for the
                ' user to type.
                If rs.EOF Then
                    glfInIncluir = True
                Else
                    TxtNmBairro.Text = rs!NmBairro.Value
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                End If
            Finally
                rs.Close()
            End Try

            Call supVoltaCampo(TxtNmBairro)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the municipality description for the chosen country and UF code and rejects unknown
    ''' municipalities. On success, the code field receives the next free code from
    ''' FunProcuraProxCdBairro, ready for a new Bairro.
    ''' </summary>
    Public Sub MSkCdMunicipio_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdProximoBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdUltimoBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdBairroAnterior Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is txtCdSgUF Then
                Exit Sub
            End If

            If Not supValidaCampo(MSkCdMunicipio) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(MSkCdMunicipio) Then
                Exit Sub
            End If

            MSkCdMunicipio.Description = ProcuraMunicipio(Val(mskCdPais.Text), Val(txtCdSgUF.Tag), Val(MSkCdMunicipio.Text))

            ' An empty description is the only sign of an unknown municipality; focus stays on the
            ' field.
            If MSkCdMunicipio.Description = "" Then
                Call supSMsgBox("Município não cadastrado.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(MSkCdMunicipio)
                Exit Sub
            End If

            MskCdBairro.Text = FunProcuraProxCdBairro(Val(mskCdPais.Text), txtCdSgUF.Tag, Val(MSkCdMunicipio.Text))
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the country and shows its description from ProcuraPais; an unknown country keeps
    ''' focus on the field. Leaving toward the button bar skips all the checks.
    ''' </summary>
    Public Sub mskCdPais_Leave()
        Try
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdPais) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCdPais) Then
                Exit Sub
            End If

            mskCdPais.Description = ProcuraPais(mskCdPais.Text)

            If mskCdPais.Description = "" Then
                Call supSMsgBox("País não cadastrado.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskCdPais)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskIcdPais_Enter()
        Try
            DoEvents6()

            With Form.ActiveControl6
                If Form.ActiveControl6 Is mskIcdPais Then
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After the country check, the print UF (with its Tag and description) and the print
    ''' municipality are cleared because they belonged to the previous country. This also happens
    ''' when the country was just reported as unknown.
    ''' </summary>
    Public Sub mskIcdPais_Leave()
        Try
            If Form.ActiveControl6 Is cmdCancela Then
                Exit Sub
            End If

            If Not supValidaCampo(mskIcdPais) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskIcdPais) Then
                Exit Sub
            End If

            mskIcdPais.Description = ProcuraPais(mskIcdPais.Text)

            If mskIcdPais.Description = "" Then
                Call supSMsgBox("País não cadastrado.!", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskIcdPais)
            End If

            txtIcdUF.Clear()
            txtIcdUF.Tag = ""
            txtIcdUF.Description = ""
            mskIcdMunicipio.Clear()
            mskIcdMunicipio.Description = ""
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Needs the UF and country before the municipality. The description doubles as the existence
    ''' test, with an empty result meaning not registered.
    ''' </summary>
    Public Sub mskIcdMunicipio_Leave()
        Try
            If Not supCampoPreenchido(txtIcdUF) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(mskIcdPais) Then
                Exit Sub
            ElseIf Not supValidaCampo(mskIcdMunicipio) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(mskIcdMunicipio) Then
                Exit Sub
            End If

            mskIcdMunicipio.Description = ProcuraMunicipio(mskIcdPais.Text, Val(txtIcdUF.Tag), mskIcdMunicipio.Text)

            If mskIcdMunicipio.Description = "" Then
                Call supSMsgBox("Município não cadastrado.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskIcdMunicipio)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears in two levels. With a name on screen, only the code and name go and the location
    ''' stays for the next entry; with no name, the whole location and the code are cleared.
    ''' Example: after a record is loaded, the first Limpa keeps the location and proposes the next
    ''' code, and a second one clears everything.
    ''' </summary>
    Private Sub subLimpa()
        If TxtNmBairro.Text <> "" Then
            MskCdBairro.Clear()
            TxtNmBairro.Clear()
        Else
            mskCdPais.Clear()
            mskCdPais.Description = ""
            txtCdSgUF.Clear()
            txtCdSgUF.Description = ""
            MSkCdMunicipio.Clear()
            MSkCdMunicipio.Description = ""
            MskCdBairro.Clear()
        End If
        ' The print panel selection is reset here too, so Limpa also restores the panel defaults.
        Call subLimpaSelecao()

        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        mskCdPais.Enabled = True
        txtCdSgUF.Enabled = True
        MSkCdMunicipio.Enabled = True
        MskCdBairro.Enabled = True
        TxtNmBairro.Enabled = True

        ' A code is proposed only while a country is still present, which is the case after a
        ' first-level clear.
        If Val(mskCdPais.Text) > 0 Then
            MskCdBairro.Text = FunProcuraProxCdBairro(mskCdPais.Text, txtCdSgUF.Tag, MSkCdMunicipio.Text)
        End If

    End Sub
    ''' <summary>
    ''' Clears only the code and name, proposes the next code for the current location and puts the
    ''' cursor on the code, leaving the location fields unchanged.
    ''' </summary>
    Private Sub SubLimpaParcial()

        MskCdBairro.Clear()
        TxtNmBairro.Clear()
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        MskCdBairro.Enabled = True
        MskCdBairro.Text = FunProcuraProxCdBairro(mskCdPais.Text, txtCdSgUF.Tag, MSkCdMunicipio.Text)

        Call supVoltaCampo(MskCdBairro)

    End Sub
    Private Sub subLimpaSelecao()

        If Val(MskCdBairro.Text) > 0 Then
            MskCdBairro.Clear()
            TxtNmBairro.Clear()
        Else
            mskIcdPais.Clear()
            mskIcdPais.Description = ""
            txtIcdUF.Clear()
            txtIcdUF.Tag = 0
            txtIcdUF.Description = ""
            mskIcdMunicipio.Clear()
            mskIcdMunicipio.Description = ""
        End If

        chkTodos.Checked = False
        mskIcdPais.Enabled = True
        chkTodos.Enabled = True
        optAlfa.Value = True
        optCodigo.Value = False

    End Sub
    ''' <summary>
    ''' Locks all five edit fields in one call.
    ''' </summary>
    Private Sub subprotForm()

        mskCdPais.Enabled = False
        txtCdSgUF.Enabled = False
        MSkCdMunicipio.Enabled = False
        MskCdBairro.Enabled = False
        TxtNmBairro.Enabled = False

    End Sub
    ''' <summary>
    ''' Resolves the typed UF for the current country with ProcuraUF and unpacks three values into
    ''' Text, Description and Tag, in that order. The Tag is the numeric UF code that every query
    ''' and lookup uses, so the UF must pass through here before the record queries use it.
    ''' </summary>
    Public Sub txtCdSgUF_Leave()

        Try
            If Form.ActiveControl6 Is cmdCancela Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            End If

            If Not supValidaCampo(txtCdSgUF) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtCdSgUF) Then
                Exit Sub
            End If

            glbItemSelect = ProcuraUF(Val(mskCdPais.Text), txtCdSgUF.Text)

            ' An empty glbItemSelect means the UF was not found for this country, so focus stays
            ' on the field.
            If glbItemSelect = "" Then
                Call supSMsgBox("Unidade da Federação não cadastrada.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(txtCdSgUF)
                Exit Sub
            End If

            txtCdSgUF.Text = (supRetiraRetorno())
            txtCdSgUF.Description = (supRetiraRetorno())
            txtCdSgUF.Tag = (supRetiraRetorno())
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtIcdUF_Leave()
        Try
            If Form.ActiveControl6 Is cmdCancela Then
                Exit Sub
            End If

            If Not supValidaCampo(txtIcdUF) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(txtIcdUF) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(mskIcdPais) Then
                Exit Sub
            End If

            glbItemSelect = ProcuraUF(mskIcdPais.Text, txtIcdUF.Text)

            If glbItemSelect = "" Then
                Call supSMsgBox("Unidade da federação não cadastrada.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(txtIcdUF)
                Exit Sub
            End If

            txtIcdUF.Text = supRetiraRetorno()
            txtIcdUF.Description = supRetiraRetorno()
            txtIcdUF.Tag = supRetiraRetorno()

            chkTodos.Value = 0

            mskIcdMunicipio.Clear()
            mskIcdMunicipio.Description = ""
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only validates the name; saving is done from the button bar. Moving to a navigation button
    ''' or a location field skips the check.
    ''' </summary>
    Public Sub txtNmBairro_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdProximoBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdUltimoBairro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdBairroAnterior Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is MSkCdMunicipio Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is txtCdSgUF Then
                Exit Sub
            End If

            If Not supValidaCampo(TxtNmBairro) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(TxtNmBairro) Then
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Looks in every other table that has a CdBairro column for a row with the current key, and
    ''' returns that table's name or an empty string. Three address tables are read joined to their
    ''' owner table. Any other table is read in full only when AuditaBaseDados_AuditaDB accepts all
    ''' four key columns for it. Rows are compared in code, and the first match ends the search.
    ''' </summary>
    Private Function VerificaIntegridade() As String
        ' On Error Resume Next makes a failing statement fall through to the next one instead of
        ' raising to the caller.
        On Error Resume Next

        VerificaIntegridade = ""

        Call InstanciaProgressoCria("Processando", 1, True, "Aguarde...", "Verificando Integridade", " ", " ", False)
        Call InstanciaProgressoAtualiza("", "Aguarde...", "Verificando Integridade", " ", 0.0#)
        ' Set before the scan so Form_QueryUnload and Esc keep the form open until the flag is
        ' cleared at the end.
        glfMantemFormAberto = True

        ' Table names come from the system catalog tables SYSOBJECTS and SYScolumns, excluding
        ' Bairro itself.
        glbSQL = "SELECT O.NAME FROM SYScolumns I, SYSOBJECTS O WHERE I.ID = O.ID and O.NAME <> 'Bairro' AND I.Name = 'CdBairro'"
        ' The table list goes into snpWork. The inner queries below use the call without a
        ' recordset argument and read its rows from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then Exit Function

        Do While Not snpWork.EOF

            Select Case UCase(snpWork("Name").Value)

                Case "ENDERECOPESSOA"
                    ' Only address rows whose PESSOA owner exists are checked, through the join on
                    ' cdPessoa.
                    glbSQL = "Select cdPais,cdUf,cdMunicipio,cdBairro from " & snpWork("Name").Value & ", PESSOA"
                    glbSQL &= " where PESSOA.cdPessoa = ENDERECOPESSOA.cdPessoa"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    End If

                    Do While Not glbSnapShot.EOF
                        ' All four key parts must match. Example: a screen key of country 1, UF
                        ' code 35, municipality 100 and code 4 matches only rows holding exactly
                        ' those four values.
                        If glbSnapShot("cdPais").Value = Val(mskCdPais.Text) And
                            glbSnapShot("cdUF").Value = Val(txtCdSgUF.Tag) And
                            glbSnapShot("cdMunicipio").Value = Val(MSkCdMunicipio.Text) And
                            Val(MskCdBairro.Text) = glbSnapShot("cdBairro").Value Then
                            VerificaIntegridade = snpWork("Name").Value
                            snpWork.Close()
                            glbSnapShot.Close()
                            ' On a match, both recordsets are closed before the jump, because
                            ' exitloop skips the closes at the end of the loops.
                            GoTo exitloop
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                Case "ENDERECOPESSOAPADRAO"
                    glbSQL = "Select cdPais,cdUf,cdMunicipio,cdBairro from " & snpWork("Name").Value & ", PESSOAPADRAO"
                    glbSQL &= " where PESSOAPADRAO.cdPessoa = ENDERECOPESSOAPADRAO.cdPessoa"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    End If

                    Do While Not glbSnapShot.EOF
                        If glbSnapShot("cdPais").Value = Val(mskCdPais.Text) And
                            glbSnapShot("cdUF").Value = Val(txtCdSgUF.Tag) And
                            glbSnapShot("cdMunicipio").Value = Val(MSkCdMunicipio.Text) And
                            Val(MskCdBairro.Text) = glbSnapShot("cdBairro").Value Then
                            VerificaIntegridade = snpWork("Name").Value
                            glbSnapShot.Close()
                            snpWork.Close()
                            GoTo exitloop
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                Case "ENDERECOFILIAL"
                    glbSQL = "Select cdPais,cdUf,cdMunicipio,cdBairro from " & snpWork("Name").Value & ", FILIAL"
                    glbSQL &= " where ENDERECOFILIAL.cdFilial = FILIAL.cdFilial"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    End If

                    Do While Not glbSnapShot.EOF
                        If glbSnapShot("cdPais").Value = Val(mskCdPais.Text) And
                            glbSnapShot("cdUF").Value = Val(txtCdSgUF.Tag) And
                            glbSnapShot("cdMunicipio").Value = Val(MSkCdMunicipio.Text) And
                            Val(MskCdBairro.Text) = glbSnapShot("cdBairro").Value Then
                            VerificaIntegridade = snpWork("Name").Value
                            snpWork.Close()
                            glbSnapShot.Close()
                            GoTo exitloop
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                Case Else

                    ' Generic case: the whole table is read, so the match is done entirely in
                    ' code.
                    glbSQL = "Select * from " & snpWork("Name").Value


                    ' The four AuditaBaseDados_AuditaDB results are combined with And, so the
                    ' table is scanned only when every key column passes.
                    If CBool(AuditaBaseDados_AuditaDB("GP", snpWork("Name").Value, "cdPais", " ", 0) And
                              AuditaBaseDados_AuditaDB("GP", snpWork("Name").Value, "cdUF", " ", 0) And
                              AuditaBaseDados_AuditaDB("GP", snpWork("Name").Value, "cdMunicipio", " ", 0) And
                              AuditaBaseDados_AuditaDB("GP", snpWork("Name").Value, "cdBairro", " ", 0)) Then

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        End If

                        Do While Not glbSnapShot.EOF
                            If glbSnapShot("cdPais").Value = Val(mskCdPais.Text) And
                                glbSnapShot("cdUF").Value = Val(txtCdSgUF.Tag) And
                                glbSnapShot("cdMunicipio").Value = Val(MSkCdMunicipio.Text) And
                                Val(MskCdBairro.Text) = glbSnapShot("cdBairro").Value Then
                                VerificaIntegridade = snpWork("Name").Value
                                glbSnapShot.Close()
                                snpWork.Close()
                                GoTo exitloop

                            End If
                            glbSnapShot.MoveNext()
                        Loop

                    End If
                    glbSnapShot.Close()

            End Select

            snpWork.MoveNext()

        Loop
        ' Reached after every table has been scanned without a match, so the function still
        ' returns an empty string.
        snpWork.Close()

' Both exit routes meet here. The progress window is removed and glfMantemFormAberto is cleared,
' so closing the form works again.
exitloop:

        Call DoEvents6()

        Call InstanciaProgressoDestroi()

        glfMantemFormAberto = False

        Call DoEvents6()

    End Function

End Class
