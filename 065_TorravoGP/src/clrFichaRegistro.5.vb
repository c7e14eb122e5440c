' Drives an employee record-sheet form: loading binds an employee-selection helper to the name,
' registration and contract fields plus the record-number mask, and unloading finalizes that
' helper. Small readers turn a lookup code into its description, or into an empty string when no
' row matches. LeituraHorario and MostraDadosDependente build formatted text lines in the shared
' arrays glfHorario and glfDadosDependente. Limpa_form resets the fields along with the globals
' glfCdMatricula, glfSqContrato, glfCdpessoa and glbCdAtivo.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFichaRegistro
    Inherits SUControlador

#Region "Controles"
    ''' <summary>
    ''' Mask control registered with the selection helper under the key "NrFichaRegistro" in
    ''' Form_Load, and cleared by both branches of Limpa_form.
    ''' </summary>
    Public WithEvents mskNrFichaRegistro As ISUMask
#End Region

#Region "Rotinas do Controlador"

    ''' <summary>
    ''' The selection helper must exist before Form_Unload runs, because Form_Unload calls Finalize
    ''' on it without a null check.
    ''' </summary>
    Public Sub Form_Load()
        Try
            SelecaoFuncionario =
                New clsSelecionarFuncionario(Form, TxtNmFuncionario, txtCdMatricula, mskSqContrato,
                                             "Ficha Registro", True)
            ' Binds the record-number mask to the helper's list of employee information items,
            ' keyed by "NrFichaRegistro".
            SelecaoFuncionario.InformacoesDoFuncionario.Add(
                New clsInformacaoDoFuncionario("NrFichaRegistro", mskNrFichaRegistro))
            ajustaPropriedadesPadrao(Form)
            ' Pointer 11 is the VB6 hourglass. The Finally block sets it back to 0, the default,
            ' even when setup throws.
            VB6Methods.Screen6.MousePointer = 11

            supTornaLabelTransparente(Form)
            If supAmbienteDesktop() Then
                CObj(imgFuncionario2).Picture = CObj(ImageVulto).Picture
            End If

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal
            If supAmbienteDesktop Then
                Form.Move(0, 0)
            End If
            glfCdLotacao = ""

            'Rem Sete indicacao do bloco chamador
            glbCdAtivo = 0

            ' The "Seleciona" toolbar button starts disabled.
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            supCentralizaForm(Form)
        Catch EX As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try
    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' When glbChamadoIGcetil is nonzero, an Alt+F4 keystroke is sent to the active window
            ' as this form unloads.
            If glbChamadoIGcetil <> 0 Then
                SendKeys("%{F4}", False)
            End If
            SelecaoFuncionario.Finalize()
        Catch EX As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A description is assigned only when supCreateRecordset returns 0. If no row matches, the
    ''' result is "".
    ''' </summary>
    Private Function LeituraCargo(ByVal pCargo) As String

        Dim rdc As DAORecordset = Nothing
        Dim psSQL As String
        Try
            psSQL = $"SELECT DsCargo FROM Cargo WHERE CdCargo = {pCargo}"

            ' Job titles come from the company database (glbDataBaseEmpresa), while marital
            ' status, municipality and nationality use glbDataBase.
            If supCreateRecordset(psSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdc) = 0 Then
                If Not rdc.EOF Then
                    LeituraCargo = rdc("dsCargo").Value
                Else
                    LeituraCargo = ""
                End If
            End If
        Finally
            ' The null-conditional Close runs even if the query throws, and it is skipped when no
            ' recordset was created.
            rdc?.Close()
        End Try

    End Function

    Private Function LeituraEstadoCivil(ByVal PEstadoCivil) As String

        Dim rdc As DAORecordset = Nothing
        Dim psSQL As String
        Try
            psSQL = $"SELECT DsEstadoCivil FROM EstadoCivil WHERE cdEstadoCivil = {PEstadoCivil}"

            If supCreateRecordset(psSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdc) = 0 Then
                If Not rdc.EOF Then
                    LeituraEstadoCivil = rdc("DSEstadoCivil").Value
                Else
                    LeituraEstadoCivil = ""
                End If

            End If
        Finally
            rdc?.Close()
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds glfHorario from the schedule whose code is PEscala. Each working-hours code in the
    ''' schedule is looked up in Horario and turned into display text.
    ''' </summary>
    Private Sub LeituraHorario(ByVal PEscala)

        Dim i As Short
        Dim rdcHorario As DAORecordset = Nothing
        Dim rdcEscala As DAORecordset = Nothing
        Dim psSQL As String
        Dim lsConteudo As String
        Dim liHrTemp As Short
        Dim liHrLido As Short
        Dim liTemp As Short
        Dim liControle As Short
        Dim larrEscala() As typEscala

        Try

            ' Resets glfHorario to one empty slot at index 0. An early Exit Sub below leaves it in
            ' this state.
            ReDim glfHorario(0)

            psSQL = $"SELECT * FROM Escala where cdEscala = {PEscala}"

            If supCreateRecordset(psSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdcEscala) <> 0% Then Exit Sub
            If rdcEscala.EOF Then Exit Sub
            liTemp = rdcEscala("NrDias").Value

            ReDim larrEscala(0)
            lsConteudo = rdcEscala("DsConteudo").Value
            For i = 1 To liTemp
                ' DsConteudo holds one 33-character block per day, for NrDias days. The hours code
                ' is the 4 characters at offset 2 of each block. For example, day 2 is the block
                ' starting at position 34, and its code is at positions 35 to 38.
                If Mid(lsConteudo, ((i) * 33) - 32, 33) <> "" Then
                    ' Format6 with "0" turns the code into a plain number. Codes that come out as
                    ' "0" are not collected.
                    If VB6Methods.Format6(Mid(lsConteudo, ((i) * 33) - 31, 4), "0", 0, 0) <> "0" Then
                        ' Index 0 of larrEscala is never filled, so the codes start at index 1.
                        ReDim Preserve larrEscala(VB6ArrayMethods.UBound6(larrEscala, 1) + 1)
                        larrEscala(VB6ArrayMethods.UBound6(larrEscala, 1)).cdHorario = VB6Methods.Format6(Mid(lsConteudo, i * 33 - 31, 4), "0", 0, 0)
                    End If
                End If
            Next i

            ' Short flag (True is -1) that seeds liHrTemp with the first code, so the first
            ' comparison is against a real code.
            liControle = True
            For i = 1 To VB6ArrayMethods.UBound6(larrEscala, 1)
                If liControle Then
                    liHrTemp = Val(larrEscala(i).cdHorario)
                    liControle = False
                End If

                ' liHrLido is the last code queried. A run of equal codes such as 5,5 triggers
                ' only one query for 5.
                If liHrLido <> liHrTemp Then
                    psSQL = $"SELECT * FROM Horario WHERE cdHorario = {Val(larrEscala(i).cdHorario)}"
                    If supCreateRecordset(psSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdcHorario) <> 0% Then Exit Sub

                    Do While Not rdcHorario.EOF
                        ' The first Horario row goes to the Else branch, which grows the array to
                        ' index 1 and writes the entry and interval times. Any later row finds
                        ' UBound 1 and overwrites that slot with "Conforme Escala de Trabalho", so
                        ' glfHorario never passes index 1.
                        If VB6ArrayMethods.UBound6(glfHorario, 1) = 1 Then
                            glfHorario(VB6ArrayMethods.UBound6(glfHorario, 1)) = Space(2) + "Conforme Escala de Trabalho"
                        Else
                            ReDim Preserve glfHorario(VB6ArrayMethods.UBound6(glfHorario, 1) + 1)
                            glfHorario(VB6ArrayMethods.UBound6(glfHorario, 1)) = Space(1) + "Entrada: " + VB6Methods.Format6(rdcHorario("HrEntrada").Value, "00:00", 0, 0) + Space(1) + "Intervalo(De): " + VB6Methods.Format6(rdcHorario("HrInicioIntervalo").Value, "00:00", 0, 0) + Space(1) + "Até: " + VB6Methods.Format6(rdcHorario("HrFimIntervalo").Value, "00:00", 0, 0) + Space(1) + "Saida: " + VB6Methods.Format6(rdcHorario("HrSaida").Value, "00:00", 0, 0)
                        End If
                        rdcHorario.MoveNext()
                    Loop
                    rdcHorario.Close()
                    liHrLido = Val(larrEscala(i).cdHorario)
                End If

                liHrTemp = Val(larrEscala(i).cdHorario)

            Next i

        Finally
            rdcEscala?.Close()
            rdcHorario?.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The join on cdUF and cdPais matches each municipality to its own state, so the state
    ''' abbreviation can be added to the name.
    ''' </summary>
    Private Function LeituraMunicipio(ByVal PPais, ByVal PUF, ByVal PMunicipio) As String

        Dim rdc As DAORecordset = Nothing
        Dim psSQL As String
        Try
            psSQL = $"SELECT *
                    FROM Municipio, UnidadeFederacao
                    WHERE Municipio.cdUF = UnidadeFederacao.cdUF
                        AND Municipio.cdPais = UnidadeFederacao.cdPais
                        AND Municipio.cdPais = {PPais}
                        AND Municipio.cdUF = {PUF}
                        AND Municipio.cdMunicipio = {PMunicipio}"

            If supCreateRecordset(psSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdc) = 0 Then
                If Not rdc.EOF Then
                    ' Gives "name - state abbreviation". Any other columns the SELECT * returns
                    ' are ignored.
                    LeituraMunicipio = rdc("nmMunicipio").Value & " - " & rdc("sgUF").Value
                Else
                    LeituraMunicipio = ""
                End If
            End If
        Finally
            rdc?.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as LeituraCargo, against Nacionalidade in glbDataBase.
    ''' </summary>
    Private Function LeituraNacionalidade(ByVal PNacionalidade) As String

        Dim rdc As DAORecordset = Nothing
        Dim psSQL As String
        Try
            psSQL = $"SELECT * FROM Nacionalidade WHERE cdNacionalidade = {PNacionalidade}"

            If supCreateRecordset(psSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdc) = 0 Then
                If Not rdc.EOF Then
                    LeituraNacionalidade = rdc("dsNacionalidade").Value
                Else
                    LeituraNacionalidade = ""
                End If
            End If
        Finally
            rdc?.Close()
        End Try

    End Function

    Private Sub Limpa_form()
        Try

            'Rem Caso a opcao de pesquisa seja abrangente
            If txtCdMatricula.Enabled And TxtNmFuncionario.Enabled Then
                'Rem Limpa todos os campos do form
                glfCdpessoa = 0
                If supAmbienteDesktop Then
                    CObj(imgFuncionario2).Picture = CObj(ImageVulto).Picture
                End If
                ' Full reset: clears the employee controls and the globals that identify the
                ' selected person.
                Call TxtNmFuncionario.Clear()
                Call txtCdMatricula.Clear()
                Call mskSqContrato.Clear()
                Call mskNrFichaRegistro.Clear()
                glfCdMatricula = 0
                glfSqContrato = 0
                glfCdpessoa = 0
                TxtNmFuncionario.Enabled = True
                supVoltaCampo(txtCdMatricula)
                supVoltaCampo(TxtNmFuncionario)

                'Rem caso ocorra a entrada de um novo funcionario a partir da pesquisa abrangente
            Else
                ' Only the record number is cleared, and both search fields are re-enabled for a
                ' new employee.
                Call mskNrFichaRegistro.Clear()
                TxtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
            ' Both branches clear the text output and return glbCdAtivo to 0.
            Call txtDados.Clear()
            glbCdAtivo = 0
        Catch EX As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the dependents of glfCdpessoa to glfDadosDependente without resetting it first, so any
    ''' earlier lines are kept.
    ''' </summary>
    Private Sub MostraDadosDependente()
        Const ciTamanhoCelula As Short = 60

        Dim rdc As DAORecordset = Nothing
        Dim psSQL As String
        Dim liJanela As Short

        Try

            psSQL = $"SELECT *
                FROM Dependente
                WHERE cdPessoa = {glfCdpessoa}"

            If supCreateRecordset(psSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gRS_OPEN_FORWARD, glbPlataforma, rdc) <> 0% Then Exit Sub

            ' The four header lines (11 dashes, title, 11 dashes, column captions) are added only
            ' when at least one dependent exists.
            If Not rdc.EOF Then
                ReDim Preserve glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1) + 1)
                glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1)) = VB6Methods.String6(11, "-")
                ReDim Preserve glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1) + 1)
                glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1)) = "DEPENDENTES"
                ReDim Preserve glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1) + 1)
                glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1)) = VB6Methods.String6(11, "-")
                ReDim Preserve glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1) + 1)
                glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1)) = "Nome                                                         Data Nasc.  Sexo Grau Dependencia"

                Do While Not rdc.EOF
                    ' The slot is added before the null check, so a row with no CdPessoaDependente
                    ' leaves an unset entry in the array.
                    ReDim Preserve glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1) + 1)
                    If Not IsNull(rdc("CdPessoaDependente").Value) Then
                        glbItemSelect = Trim(BuscaDescricao("Pessoa", rdc("CdPessoaDependente").Value, "cdPessoa", "nmPessoa", ""))
                        psSQL = BuscaDescricao("Pessoa", rdc("CdPessoaDependente").Value, "cdPessoa", "dtNascimento", "")
                        ' Name cut to 60 characters and padded to 60. A 20-character name gets 40
                        ' spaces, then 1 space, the birth date as dd/mm/yyyy, 4 spaces, the sex
                        ' code, 2 spaces and the dependency degree. psSQL is reused here to hold
                        ' the birth date.
                        glfDadosDependente(VB6ArrayMethods.UBound6(glfDadosDependente, 1)) = CStr(Mid(CStr(glbItemSelect), 1, ciTamanhoCelula)) + CStr(Space(ciTamanhoCelula - VB6Methods.Len6(Mid(CStr(glbItemSelect), 1, ciTamanhoCelula)))) + Space(1) + VB6Methods.Format6(psSQL, "dd/mm/yyyy", 0, 0) + Space(4) + BuscaDescricao("Pessoa", rdc("CdPessoaDependente").Value, "cdPessoa", "tpSexo", "") + Space(2) + ProcuraGrauDependencia(rdc("cdGrauDependencia").Value)
                    End If
                    rdc.MoveNext()
                Loop
                rdc.Close()

                ' Appends the whole array, including earlier lines from index 0, to txtDados, but
                ' only while optIndividual is selected.
                For liJanela = 0 To VB6ArrayMethods.UBound6(glfDadosDependente, 1)
                    If optIndividual.Value Then
                        txtDados.Text = txtDados.Text + glfDadosDependente(liJanela) + vbNewLine
                    End If
                Next
            End If

        Finally
            rdc?.Close()
        End Try

    End Sub

#End Region
End Class
