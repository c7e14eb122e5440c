' Handles the person-registration screen's field events: lookup buttons, key filtering, field
' validation on leave, tab focus and a check run before deleting a person. Each lookup button puts
' the pointer in hourglass mode, runs a shared lookup that leaves the chosen row in the global
' glbItemSelect, then reads that row's values one at a time with supRetiraRetorno in a fixed
' order. The city lookups store the chosen state and country codes in class fields.
' mskCdLogradouro_ButtonClick reads those fields later to filter street names, so the residence
' city must be chosen first. Globals such as glbParametro and glbSQL are shared between handlers,
' so each handler sets them before using them.
Imports Torravo.Comum
Imports SULibrary.modSULIB
Imports GPForms
Imports LenConsultas
Imports SULibrary
Imports GPLIB.modGPLIB
Imports SUControls
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrPessoa
    Inherits SUControlador
    ' ### Controles ###

    Public Sub MskCdInstrucao_ButtonClick()
        Try
            ' Lets pending UI messages run before the modal lookup opens. The lookup result comes
            ' back in glbItemSelect, which is empty when the user cancels.
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Call ConsultaTabela("Grau Instrucao", "")

            If (glbItemSelect <> "") Then
                MskCdInstrucao.Text = glbItemSelect
                ' Looks up the chosen code as an occurrence of the education event. Val drops
                ' leading zeros, so text "05" is passed as "5". The next supRetiraRetorno reads
                ' the description from the row this call returns.
                glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), CStr(Val(MskCdInstrucao.Text)))
                MskCdInstrucao.Description = supRetiraRetorno()
                Call supVoltaCampo(MskCdInstrucao)
            Else
                Call supVoltaCampo(MskCdInstrucao)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdLogradouro_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The generic supConsultaTabela is driven entirely by these globals, so every one must
            ' be set here, or a value left by an earlier lookup would leak into this one.
            glbTituloConsulta = "Logradouro"
            glbNomeTabela = "Logradouro"

            glbCampo = "[CdLogradouro][NaLogradouro]"
            glbNomeColunas = "[Codigo] [Nome]"
            glbRetorno = "cdLogradouro"
            ' Filters streets by the country and state stored by txtCdCidadeLogradouro_ButtonClick
            ' and by the typed city code. An empty city box gives Val = 0.
            glbSQL = "SELECT CdLogradouro, NaLogradouro FROM Logradouro WHERE cdPais = " & loccdPaisLogradouro & " AND cdUF = " & loccdUFLogradouro & " AND cdMunicipio = " & Val(txtCdCidadeLogradouro.Text)

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)

            If (glbItemSelect <> "") Then
                ' Keeps the numeric value of the previous street code before it is overwritten by
                ' the new selection.
                LocCdLogradouroSefip = Val(mskCdLogradouro.Text)
                mskCdLogradouro.Text = glbItemSelect
            Else
                ' Leaving here on cancel still runs the Finally block, so the pointer is restored
                ' without refocusing the field.
                Exit Sub
            End If

            ' Resets the stored previous street value after a new street is picked.
            locLogradouroAnt = 0

            Call supVoltaCampo(mskCdLogradouro)

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub mskcdNacionalidade_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call modGPLIB.ConsultaTabela("Nacionalidade", "")

            If (glbItemSelect <> "") Then
                mskcdNacionalidade.Text = glbItemSelect
                ' Loads the rest of the nationality data for the code just placed in the field.
                Call LeituraNacionalidade()
                Call supVoltaCampo(mskcdNacionalidade)
            Else
                Call supVoltaCampo(mskcdNacionalidade)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub mskNrPis_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Accepts only the digits 0 to 9 (codes 48 to 57) and backspace (8). Any other key,
            ' such as "A" (65), is set to 0, which discards the keystroke.
            If (KeyAscii < 48 Or KeyAscii > 57) AndAlso KeyAscii <> 8 Then KeyAscii = 0
        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub msknrRegistro_Enter()
        Try
            ' The mask is applied when the field gains focus, so typing follows this digit
            ' grouping.
            msknrRegistro.Mask = "00000000000 0000 0 0000 000 0000000 00"
        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub ocxOrgaoEmissoCartReserv_Leave()
        Try
            If Not supValidaCampo(ocxOrgaoEmissoCartReserv) Then
                Exit Sub
            End If

            ' The organ field is only checked for content when the reservist category is required.
            ' optMasc_Click and optFem_Click switch that requirement.
            If txtCategoriaReservista.Required = True Then
                Call supCampoPreenchido(ocxOrgaoEmissoCartReserv)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub optFem_Click()
        Try
            ' Selecting female clears the requirement on all five reservist-certificate fields, so
            ' leaving them blank passes validation.
            txtNrCarteiraReservista.Required = False
            txtSerieCarteiraReservista.Required = False
            txtCategoriaReservista.Required = False
            txtCdCidadeCartReservista.Required = False
            MskDtEmisCartReservista.Required = False
        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub optMasc_Click()
        Try
            ' Selecting male makes each reservist field required only if funCampoObrigatorio,
            ' given 2 and the field's Tag, says so.
            txtNrCarteiraReservista.Required = funCampoObrigatorio(2, txtNrCarteiraReservista.Tag)
            txtSerieCarteiraReservista.Required = funCampoObrigatorio(2, txtNrCarteiraReservista.Tag)
            txtCategoriaReservista.Required = funCampoObrigatorio(2, txtCategoriaReservista.Tag)
            txtCdCidadeCartReservista.Required = funCampoObrigatorio(2, txtCdCidadeCartReservista.Tag)
            MskDtEmisCartReservista.Required = funCampoObrigatorio(2, MskDtEmisCartReservista.Tag)
        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            ' Moves focus to the first field of the tab just selected. Tab indexes outside 0 to 6
            ' change nothing.
            Select Case picTabs.Tab
                Case 0
                    Call supVoltaCampo(ocxMasknmSocial)
                Case 1
                    Call supVoltaCampo(mskNrCpf)
                Case 2
                    Call supVoltaCampo(cboTipoSanguineo)
                Case 3
                    Call supVoltaCampo(txtCdCidadeLogradouro)
                Case 4
                    Call supVoltaCampo(MskCdInstrucao)
                Case 5
                    Call supVoltaCampo(mskDtAnoChegada)
                Case 6
                    Call supVoltaCampo(lstTabela)
            End Select

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtCdCidadeCartReservista_Change()
        Try
            ' Clears the description whenever the code text changes, so a stale city name is not
            ' shown next to a new code.
            txtCdCidadeCartReservista.Description = ""

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtCdCidadeCartReservista_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Passes the branch country code as the lookup parameter for the municipality search.
            glbParametro = CStr(loccdPaisFilial)
            Call ConsultaTabela("Municipio", "")

            If (glbItemSelect <> "") Then
                ' The municipality row is read in this order: code, name, state code, country
                ' code. Changing the order would shift every value into the wrong field.
                txtCdCidadeCartReservista.Text = supRetiraRetorno()
                txtCdCidadeCartReservista.Description = supRetiraRetorno()
                loccdUFCartReservista = CShort(Val(supRetiraRetorno()))
                loccdPaisCartReservista = CShort(Val(supRetiraRetorno()))
                ' ProcuraUF replaces glbItemSelect with the state row. glbSQL is only used as
                ' scratch space for the value read from it.
                glbItemSelect = ProcuraUF(CStr(loccdPaisCartReservista), CStr(loccdUFCartReservista))
                glbSQL = supRetiraRetorno()
                ' The description ends up as "city/state", for example "Name/XX".
                txtCdCidadeCartReservista.Description = txtCdCidadeCartReservista.Description & "/" & glbSQL
                Call supVoltaCampo(txtCdCidadeCartReservista)
            Else
                Call supVoltaCampo(txtCdCidadeCartReservista)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub txtCdCidadeLogradouro_Change()
        Try
            txtCdCidadeLogradouro.Description = ""
            lblNmPais.Caption = ""

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtCdCidadeLogradouro_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' glbParametro is global, so it is cleared here to keep a country filter left by
            ' another lookup out of this municipality search.
            glbParametro = ""
            Call ConsultaTabela("Municipio", "")

            If (glbItemSelect <> "") Then
                txtCdCidadeLogradouro.Text = supRetiraRetorno()
                txtCdCidadeLogradouro.Description = supRetiraRetorno()
                ' These state and country codes are kept for the street lookup in
                ' mskCdLogradouro_ButtonClick.
                loccdUFLogradouro = CShort(Val(supRetiraRetorno()))
                loccdPaisLogradouro = CShort(Val(supRetiraRetorno()))
                lblNmPais.Caption = ProcuraPais(CStr(loccdPaisLogradouro))
                glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))
                ' The first value read from the state row is thrown away, and only the second is
                ' kept in glbSQL and shown after the country name.
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                ' Shows the country name, then "  -  ", then the state value.
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub TxtCdCidadeNascimento_Change()
        Try
            TxtCdCidadeNascimento.Description = ""
            lblNmPaisNascimento.Caption = ""

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub TxtCdCidadeNascimento_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Clears the shared parameter, as in the residence-city lookup.
            glbParametro = ""
            Call ConsultaTabela("Municipio", "")

            If (glbItemSelect <> "") Then
                TxtCdCidadeNascimento.Text = supRetiraRetorno()
                TxtCdCidadeNascimento.Description = supRetiraRetorno()
                locCdUFNascimento = CShort(Val(supRetiraRetorno()))
                locCdPaisNascimento = CShort(Val(supRetiraRetorno()))
                lblNmPaisNascimento.Caption = ProcuraPais(CStr(locCdPaisNascimento))
                glbItemSelect = ProcuraUF(CStr(locCdPaisNascimento), CStr(locCdUFNascimento))
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                lblNmPaisNascimento.Caption = lblNmPaisNascimento.Caption & "  -  " & glbSQL

                ' Keeps the birth city code as a number. A non-numeric code makes CDbl throw, and
                ' supTrataErro then handles it.
                locCodMunicipio = CDbl(TxtCdCidadeNascimento.Text)

            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub txtCdCidadeTituloEleitoral_Change()
        Try
            txtCdCidadeTituloEleitoral.Description = ""

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtCdCidadeTituloEleitoral_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Uses the branch country, like the reservist-city lookup, and builds the same
            ' "city/state" description.
            glbParametro = CStr(loccdPaisFilial)
            Call ConsultaTabela("Municipio", "")

            If (glbItemSelect <> "") Then
                txtCdCidadeTituloEleitoral.Text = supRetiraRetorno()
                txtCdCidadeTituloEleitoral.Description = supRetiraRetorno()
                loccdUFCartEleitoral = CShort(Val(supRetiraRetorno()))
                loccdPaisCartEleitoral = CShort(Val(supRetiraRetorno()))
                glbItemSelect = ProcuraUF(CStr(loccdPaisCartEleitoral), CStr(loccdUFCartEleitoral))
                glbSQL = supRetiraRetorno()
                txtCdCidadeTituloEleitoral.Description = txtCdCidadeTituloEleitoral.Description & "/" & glbSQL
                Call supVoltaCampo(txtCdCidadeTituloEleitoral)
            Else
                Call supVoltaCampo(txtCdCidadeTituloEleitoral)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub txtDsObservacaoDeficiencia_Leave()
        Try
            ' Only the generic field validation applies to this field, and nothing follows it.
            If Not supValidaCampo(txtDsObservacaoDeficiencia) Then
                Exit Sub
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtDsOrgaoEmissorOC_Leave()
        Try
            If Not supValidaCampo(txtDsOrgaoEmissorOC) Then
                Exit Sub
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtNmOrgaoEmissorRNE_Leave()
        Try
            If Not supValidaCampo(txtNmOrgaoEmissorRNE) Then
                Exit Sub
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtSgUFCNH_Change()
        Try
            txtSgUFCNH.Description = ""

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtSgUFCNH_ButtonClick()
        Try
            ' The state lookup is filtered by the identity document's country code.
            glbParametro = CStr(locCdPaisIdentidade)
            Call ConsultaTabela("Unidade Federação", "")

            If (glbItemSelect <> "") Then
                ' Reads the state code first and then its description from the selected row.
                txtSgUFCNH.Text = supRetiraRetorno()
                txtSgUFCNH.Description = supRetiraRetorno()
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtSgUFCNH_Leave()
        Try
            If Not supValidaCampo(txtSgUFCNH) Then
                Exit Sub
            End If

            ' The description is cleared first, so an empty or rejected state code leaves it
            ' blank.
            txtSgUFCNH.Description = ""

            If txtSgUFCNH.Text <> "" Then

                ' Checks the typed state code against the identity country. An empty result means
                ' no match.
                glbItemSelect = ProcuraUF(CStr(locCdPaisIdentidade), txtSgUFCNH.Text)
                If glbItemSelect = "" Then
                    ' Warns (style 48 shows an exclamation icon), switches to tab 1 and puts focus
                    ' back on the field so the user can correct it.
                    supSMsgBox("UF inválida para Carteira Nacional de Habilitação.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(txtSgUFCNH)
                    Exit Sub
                End If

                ' On a match, the text and description are replaced with the values from the
                ' lookup row.
                txtSgUFCNH.Text = supRetiraRetorno()
                txtSgUFCNH.Description = supRetiraRetorno()
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub txtLogonIntranet_Leave()
        Try
            If Not supValidaCampo(txtLogonIntranet) Then
                Exit Sub
            End If

            ' A filled-in value is only checked when the field is marked required.
            If txtLogonIntranet.Required = True Then
                Call supCampoPreenchido(txtLogonIntranet)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub MskDtExpedicaoCTPSEstran_ButtonClick()
        Try
            ' Passes the current text to the calendar through the shared glbdtCalendario and reads
            ' the chosen value back after the modal form closes.
            glbdtCalendario = MskDtExpedicaoCTPSEstran.Text
            GPForms.frmCalendario.Show(1, Nothing)
            ' The field is only overwritten when the calendar returns a valid date, so cancelling
            ' keeps the old text.
            If (IsDate6(glbdtCalendario)) Then
                MskDtExpedicaoCTPSEstran.Text = glbdtCalendario
                Call supVoltaCampo(MskDtExpedicaoCTPSEstran)
            Else
                Call supVoltaCampo(MskDtExpedicaoCTPSEstran)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the person is the internship supervisor of any employee contract, or when
    ''' the check itself fails. In both cases a message box explains why. Codes of 0 or less skip
    ''' the query and return True.
    ''' </summary>
    Private Function ValidaExclusaoSupervisorEstagio(ByVal PcdPessoa As Integer) As Boolean

        Dim blnValidaExclusao As Boolean

        Dim tabElementosFuncionarioEstagio As New clsContainer

        Dim strSQL As String
        Dim strMsgSupervisor As String = ""

        blnValidaExclusao = True

        If (PcdPessoa > 0) Then
            ' The message header is built up front, and the text added below depends on how many
            ' rows the query returns.
            strMsgSupervisor = "Pessoa não pode ser excluída, está referenciada" & vbCrLf

            ' Verifica se a pessoa está sendo utilizada no Cadastro de Funcionário
            ' como Supervisor de Estágio

            strSQL = ""
            strSQL = strSQL & " SELECT F.cdMatricula, F.sqContrato, P.nmPessoa "
            strSQL = strSQL & "   FROM FUNCIONARIOESTAGIO FE "
            strSQL = strSQL & "  INNER JOIN FUNCIONARIO F ON F.cdMatricula = FE.cdMatricula"
            strSQL = strSQL & "                          AND F.sqContrato = FE.sqContrato"
            strSQL = strSQL & "  INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa"
            ' Lists every employee contract whose internship record names this person as
            ' supervisor, together with the employee's name, ordered by registration and contract.
            strSQL = strSQL & "  WHERE FE.cdPessoaSupervisorEstagio = " & CStr(PcdPessoa)
            strSQL = strSQL & "  ORDER BY F.cdMatricula, F.sqContrato"

            ' A failed load is treated as a block on deletion, not as permission to delete.
            If tabElementosFuncionarioEstagio.LoadFromSQL(strSQL,
                                                        glbDatabaseEmpresaODBC,
                                                        0,
                                                        False _
                                                       ) Then

                If tabElementosFuncionarioEstagio.Count > 0 Then

                    ' Picks singular or plural wording. With two rows, the text says "nos
                    ' Funcionários abaixo:" and then lists two entries.
                    If tabElementosFuncionarioEstagio.Count = 1 Then
                        strMsgSupervisor = strMsgSupervisor & "como Supervisor de Estágio no Funcionário abaixo:" & vbCrLf
                    Else
                        strMsgSupervisor = strMsgSupervisor & "como Supervisor de Estágio nos Funcionários abaixo:" & vbCrLf
                    End If

                    While Not tabElementosFuncionarioEstagio.EOF

                        ' Each entry is added on its own line as registration/contract - name, for
                        ' example "123/1 - Name".
                        strMsgSupervisor = strMsgSupervisor & vbCrLf & _
                                           tabElementosFuncionarioEstagio.Fields("cdMatricula").AsString & "/" & _
                                           tabElementosFuncionarioEstagio.Fields("sqContrato").AsString & " - " & _
                                           tabElementosFuncionarioEstagio.Fields("nmPessoa").AsString
                        tabElementosFuncionarioEstagio.MoveNext()
                    End While

                    supSMsgBox(strMsgSupervisor, 48)
                    blnValidaExclusao = False
                End If

            Else
                supSMsgBox("Ocorreu erro na verificação com o cadastro de Funcionário.", 48)
                blnValidaExclusao = False
            End If

        End If

        ' Stays True only when the code is 0 or less, or when the query succeeds and returns no
        ' rows.
        Return blnValidaExclusao

    End Function

End Class
