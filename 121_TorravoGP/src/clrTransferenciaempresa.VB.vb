' Handles the transfer of employees from the current company (glbCdEmpresa) to a destination
' company chosen on this form. Each lookup button fills the shared glb* globals with a table, its
' columns, the return field, SQL and a connection, then calls supConsultaTabela and reads the pick
' back from glbItemSelect. Afterward it points glbConnect back at the current company connection.
' Choosing the destination company sets glfCdEmpresa and opens the destination database, and the
' other lookups refuse to run while glfCdEmpresa is 0. Grava validates the company and the eSocial
' CNPJ rule before enabling Transfere, Consistencia records per-employee occurrences through
' glfMsg and CarregaOcorrencia, and Valida_Escala checks edits in the scale-correspondence grid.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Lists companies from the general database, not the company one. A pick equal to the origin
    ''' company is refused. A valid pick fills the code and description, stores glfCdEmpresa,
    ''' resolves and checks the destination database name, and opens it.
    ''' </summary>
    Public Sub mskcdEmpresa_ButtonClick()

        Try
            Call VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals are the parameters read by supConsultaTabela: glbCampo names the
            ' bracketed fields, glbNomeColunas gives their headers in the same order, and
            ' glbRetorno is the field whose value comes back in glbItemSelect.
            glbTituloConsulta = "Rol de Empresas"
            glbNomeTabela = "RolEmpresas"
            glbCampo = "[cdEmpresa][naEmpresa]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdEmpresa"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            Call supConsultaTabela("", Nothing)
            glbNomeDatabase = ""
            ' The connection is restored right after the lookup, before any other query, so later
            ' reads go to the current company and not to the general database.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            If glbItemSelect <> "" Then
                ' Exit Sub skips the cursor reset at the end of the method, so it is done here
                ' before leaving.
                If glbItemSelect = glbCdEmpresa Then
                    Call supSMsgBox("Empresa de Destino deve ser diferente da Empresa de Origem!", vbExclamation)
                    Call supVoltaCampo(mskcdEmpresa)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                mskcdEmpresa.Text = glbItemSelect
                mskcdEmpresa.Description = LeituraEmpresa(CShort(mskcdEmpresa.Text))
                glfCdEmpresa = CShort(mskcdEmpresa.Text)
                ' From here on glbItemSelect holds the destination database name returned by
                ' TraduzBancoDadosINI, not the selected company code.
                glbItemSelect = TraduzBancoDadosINI(glfCdEmpresa, "")
                If Not Abre_DataBase_VerificaExistencia(glbItemSelect) Then
                    Call supSMsgBox("Banco de dados inexistente!", vbExclamation)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call supVoltaCampo(mskcdEmpresa)
                    Exit Sub
                End If
                Call Abre_DataBaseEmpresaDestino()
                ' Sending TAB moves focus to the next field, as if the user had left the field by
                ' keyboard.
                Call SendKeys("{TAB}", False)
            Else
                ' An empty glbItemSelect means nothing was chosen, so focus returns to the field.
                Call supVoltaCampo(mskcdEmpresa)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            ' The VB Err object is passed to the error handler rather than the caught exception.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lists branches of the destination company, so it queries the destination connection. For
    ''' company 5 the title reads "Filial (Empresa: 5)". This method sets no hourglass, so the early
    ''' exit needs no cursor reset.
    ''' </summary>
    Public Sub mskCdFilial_ButtonClick()

        Try
            Call VB6Methods.DoEvents6()
            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
            glbTituloConsulta = "Filial (Empresa: " + CStr(glfCdEmpresa) + ")"
            glbNomeTabela = "Filial"
            glbCampo = "[cdFilial][NmFilial]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdFilial"
            glbSQL = "Select * from Filial order by nmFilial"
            Call supConsultaTabela("", Nothing)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            ' These two shared parameters are set back to "0" after the lookup.
            glbParametro = "0" : glbParametro1 = "0"
            ' Focus is returned before the selection is checked, and a successful pick then tabs
            ' on to the next field.
            Call supVoltaCampo(mskCdFilial)
            If glbItemSelect <> "" Then
                mskCdFilial.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the branch lookup, run against the destination company's Local table and
    ''' ordered by description.
    ''' </summary>
    Public Sub mskCdLocal_ButtonClick()

        Try
            Call VB6Methods.DoEvents6()
            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
            glbTituloConsulta = "Local (Empresa: " + CStr(glfCdEmpresa) + ")"
            glbNomeTabela = "Local"
            glbCampo = "[cdLocal][DsLocal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdLocal"
            glbSQL = "Select * from local order by dsLocal"
            Call supConsultaTabela("", Nothing)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbParametro = "0" : glbParametro1 = "0"
            Call supVoltaCampo(mskCdLocal)
            If glbItemSelect <> "" Then
                mskCdLocal.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Admission types come from the general database, yet the destination company must still be
    ''' chosen first.
    ''' </summary>
    Public Sub MskCdTipoAdmissao_ButtonClick()

        Try

            Call VB6Methods.DoEvents6()
            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Código da Entrada"
            glbNomeTabela = "TipoAdmissao"
            glbCampo = "[cdAdmissao][dsAdmissao][cdAdmissaoRais][cdAdmissaoCaged]"
            glbNomeColunas = "[Código] [Descrição] [Cód. Rais] [Cód. Caged] "
            glbRetorno = "cdAdmissao"
            ' Widths apply to the columns in order: 6 for the code, 35 for the description, then 9
            ' and 10.
            glbTamanhoColunas = "6 35 9 10"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            Call supConsultaTabela("", Nothing)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbItemSelect <> "" Then
                MskCdTipoAdmissao.Text = glbItemSelect
            End If

            ' The description is refreshed from whatever text the field holds, so a cancelled
            ' lookup keeps an earlier code and reloads its description. Only an empty field sends
            ' focus back.
            If MskCdTipoAdmissao.Text <> "" Then
                MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(MskCdTipoAdmissao.Text)
            Else
                Call supVoltaCampo(MskCdTipoAdmissao)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lists dismissal types from the general database with an explicit column list. While eSocial
    ''' is active, the list can narrow to a fixed set of eSocial motive codes.
    ''' </summary>
    Public Sub MskCdTipoDesligamento_ButtonClick()

        Try

            Call VB6Methods.DoEvents6()
            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Códigos da Saída"
            glbNomeTabela = "TipoDesligamento"
            glbCampo = "[cdDesligamento][dsDesligamento][cdRais][cdCaged][cdMtvDeslig_eSocial]"
            glbNomeColunas = "[Código] [Descrição][Cód. Rais][Cód. Caged][Cód. Mot. eSocial]"
            glbRetorno = "cdDesligamento"
            glbTamanhoColunas = "6 35 9 10 15"
            glbSQL = ""
            glbSQL = "select  td.cdDesligamento, dsDesligamento, cdRais,cdCaged,cdMtvDeslig_eSocial from  TipoDesligamento td "

            ' Both conditions are evaluated because the operator is And. Only when eSocial is
            ' enabled for "Empregador" and the S-2200 initial load is flagged as sent are the rows
            ' limited to the seven motive codes listed.
            If funHabilitaeSocial("Empregador", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then
                glbSQL &= " where td.cdMtvDeslig_eSocial in (11,12,13,25,28,29,30)"
            End If


            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            Call supConsultaTabela("", Nothing)

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbItemSelect <> "" Then
                MskCdTipoDesligamento.Text = glbItemSelect
                MskCdTipoDesligamento.Description = LeituraTipoDesligamento(MskCdTipoDesligamento.Text)
            Else
                Call supVoltaCampo(MskCdTipoDesligamento)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the branch lookup, reading employment-bond types from the destination company.
    ''' </summary>
    Public Sub mskCdVinculo_ButtonClick()

        Try
            Call VB6Methods.DoEvents6()

            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
            glbTituloConsulta = "Vínculo Empregatício (Empresa: " + CStr(glfCdEmpresa) + ")"
            glbNomeTabela = "VinculoEmpregaticio"
            glbCampo = "[CdVinculoEmpregaticio][DsVinculoEmpregaticio]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdVinculoEmpregaticio"
            glbSQL = "Select * from VinculoEmpregaticio order by DsVinculoEmpregaticio"

            Call supConsultaTabela("", Nothing)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbParametro = "0" : glbParametro1 = "0"
            Call supVoltaCampo(mskCdVinculo)

            If glbItemSelect <> "" Then
                mskCdVinculo.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Val turns an empty or non-numeric code into 0, so "" fails the first check. Each rejection
    ''' switches to the first tab and returns focus to the company field. The Transfere button is
    ''' enabled here, once every earlier check has passed.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If Val(mskcdEmpresa.Text) = 0 Then
                Call TrocaTab(picTabs, 0)
                Call supSMsgBox("A empresa deverá ser informada devido ao relacionamento das tabelas.", vbExclamation)
                Call supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            glfCdEmpresa = CShort(mskcdEmpresa.Text)

            ' AndAlso short-circuits, so the eSocial checks run only when both companies share a
            ' CNPJ. Inside the parentheses, And evaluates both eSocial calls.
            If CNPJsIguais(glbCdEmpresa, glfCdEmpresa) AndAlso (funHabilitaeSocial("SEMTAGESOCIAL", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S1000, 0)) Then
                Call TrocaTab(picTabs, 0)
                Call supSMsgBox("Não é permitida a transferência de funcionário para Empresa do mesmo CNPJ. A movimentação para o mesmo CNPJ implica no envio de informações para o eSocial.", vbExclamation)
                Call supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            ' Correspondences are saved only when the filter-save box is checked.
            If chkGravaFiltro.Value Then
                Call SalvaCorrespondencias()
            End If

            Call DeletaFiltroResultadoCod(0, 0, 50)

            sbbButtonBar.Buttons("Transfere").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing the form is delegated entirely to LimpaForm.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call LimpaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks one employee record and does nothing at all when chkVolta is checked. Each failed
    ''' rule sets glfMsg and calls CarregaOcorrencia for the current glfCdMatricula and
    ''' glfSqContrato. A dismissal, a leave or vacation, or an invalid S-2200 ends the check at
    ''' once. The other rules record an occurrence and carry on, so one employee can gather several
    ''' occurrences, with glfMsg overwritten each time.
    ''' </summary>
    Private Sub Consistencia(ByVal snpFuncionario As DAORecordset)

        Dim objeSocialS2200 As New clseSocialLayoutS2200
        Dim objeSocialS2205 As New clseSocialLayoutS2205
        Dim objeSocialS2206 As New clseSocialLayoutS2206

        If chkVolta.Checked = False Then

            pnlAviso.Caption = " Consistindo Funcionario"
            pnlAviso.Refresh()
            ' The occurrence flag is reset before the checks for each employee.
            glfIdTeveOcorrencia = 0
            'Demitido
            If OptLegal.Value Then
                If FuncionarioDemitido() Then
                    glfMsg = "Funcionário demitido"
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    Exit Sub
                End If

                ' A date in dtRescisao also counts as dismissed, even when FuncionarioDemitido
                ' returned False.
                If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                    glfMsg = "Funcionário demitido"
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    Exit Sub
                End If

                ' The helper returns a description of what it found, or "" for none. That text is
                ' appended to the message, and the two helpers that follow work the same way.
                Dim sAfastFerias = TemAfastFerias()
                If sAfastFerias <> "" Then
                    glfMsg = "Funcionário com " & sAfastFerias
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    Exit Sub
                End If

                Dim sPosterior = TemFichaFinanceiraPosteriorTransferencia()
                If sPosterior <> "" Then
                    glfMsg = "Funcionário com " & sPosterior
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)

                End If

                Dim sProvis = TemProvisaoFerias_13S()
                If sProvis <> "" Then
                    glfMsg = "Funcionário com " & sProvis
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If

            End If

            ' Both the year and the month must match glbDtRef, so the same month in a different
            ' year does not count as a new admission.
            If Year(CDate(glbDtRef)) = Year(CDate(snpFuncionario("dtAdmissao").Value)) And Month(CDate(glbDtRef)) = Month(CDate(snpFuncionario("dtAdmissao").Value)) Then
                glfMsg = "Funcionário admitido"
                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
            End If


            ' TemTransferencia is compared with -1, the numeric value of True in VB.
            If TemTransferencia() = -1 Then
                glfMsg = "Funcionário já transferido no mês"
                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
            End If

            If EhFuncionarioSemVinculoEmpregaticioComAEmprera(glfCdMatricula, glfSqContrato, False) Then
                glfMsg = "Não é permitido transferir um trabalhador que não possui vínculo empregatício. A transferência de um trabalhador exige vínculo de emprego."
                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
            End If

            ' While eSocial is active, a missing or invalid S-2200 stops the check. S-2205 and
            ' S-2206 are judged only when the event exists. An existing but invalid one records an
            ' occurrence and the checks continue.
            If funHabilitaeSocial("Empregador", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then
                If Not objeSocialS2200.PossuiS2200Valido(glfCdMatricula, glfSqContrato) Then
                    glfMsg = "Evento S-2200 Inválido ou ainda não foi enviado ao eSocial para o Funcionário. Processo cancelado."
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    Exit Sub
                End If

                If objeSocialS2205.ExisteEventoS2205(glfCdMatricula, glfSqContrato) AndAlso Not objeSocialS2205.PossuiS2205Valido(glfCdMatricula, glfSqContrato) Then
                    glfMsg = "Evento S-2205 Inválido no eSocial para o Funcionário. Processo cancelado."
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If

                If objeSocialS2206.ExisteEventoS2206(glfCdMatricula, glfSqContrato) AndAlso Not objeSocialS2206.PossuiS2206Valido(glfCdMatricula, glfSqContrato) Then
                    glfMsg = "Evento S-2206 Inválido no eSocial para Funcionário. Processo cancelado."
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                End If
            End If


        End If


    End Sub

    ''' <summary>
    ''' Validates an edit to a cell of the correspondence grid, with Row indexing glfEscalaCorr.
    ''' Column 1 takes the origin scale, looked up in the current company database. Column 3 takes
    ''' the destination scale, looked up in the destination database. Setting Cancel to True rejects
    ''' the edit, and other columns pass through unchecked.
    ''' </summary>
    Private Sub Valida_Escala(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

        Dim lLoop As Integer

        Try
            Select Case Col
                Case 1
                    ' Re-entering the value already stored skips the lookup and the duplicate
                    ' scan.
                    If glfEscalaCorr(Row).campo1 = Value Then Exit Sub
                    If Value <> "" Then
                        ' ProcuraEscala returning "" is treated as an unregistered scale. campo2
                        ' is written before the checks, so a rejected edit can leave campo2
                        ' updated while campo1 keeps its old value.
                        glfEscalaCorr(Row).campo2 = ProcuraEscala(CShort(Value), glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                        If glfEscalaCorr(Row).campo2 = "" Then
                            Call supSMsgBox("Escala não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Scans rows 1 up to the array's upper bound, skipping empty rows and the
                        ' row being edited. Because Val is used, "07" and "7" count as the same
                        ' scale.
                        For lLoop = 1 To VB6ArrayMethods.UBound6(glfEscalaCorr, 1)
                            If glfEscalaCorr(lLoop).campo1 <> "" Then
                                If Val(glfEscalaCorr(lLoop).campo1) = Val(Value) And lLoop <> Row Then
                                    Call supSMsgBox("Escala já informada!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        glfEscalaCorr(Row).campo1 = Value
                        ' The grid is redrawn so the looked-up description appears next to the
                        ' code.
                        Call TrgCorr.Refresh(0)
                    End If
                Case 3
                    If Value <> "" Then
                        ' A non-numeric value makes CShort throw, which lands in the error
                        ' handler. The numeric value is also stored in glfCdLocalOrigemCorr.
                        glfCdLocalOrigemCorr = CShort(Val(Value))
                        glfEscalaCorr(Row).campo4 = ProcuraEscala(CShort(Value), glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                        If glfEscalaCorr(Row).campo4 = "" Then
                            Call supSMsgBox("Escala não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Destination scales get no duplicate check, so two rows may map to the
                        ' same destination scale.
                        glfEscalaCorr(Row).campo3 = Value
                        Call TrgCorr.Refresh(0)
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
