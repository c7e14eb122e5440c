' Lookup handlers for the transfer-history form: each one fills the shared glb* globals (table,
' columns, widths, return field, SQL and connection) and calls supConsultaTabela, then copies
' glbItemSelect back into the triggering field. Fields come in pairs suffixed 0 and 1, and each
' side is tied to its own company mask (mskcdEmpresa0 or mskcdEmpresa1). When the first transfer
' type is selected and that side's company differs from glbCdEmpresa, the lookup runs against
' LocDataBaseEmpresaDestinoODBC instead of the current company database. Because the globals are
' shared, every handler sets all of them before each lookup.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Partial Public Class clrTransferenciaHistorico
    Inherits SULibrary.SUControlador

    Private Sub ConsultaFilial(ByVal mskcdFilial As ISUMask)

        Try
            ' Returns unless the mask passed in is the focused control, so the lookup only opens
            ' for the field the user is actually in.
            If Form.ActiveControl6 IsNot mskcdFilial Then
                return
            End If

            ' Starts from the current company connection; the branch below switches it only when
            ' the side's company differs.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' Any mask other than mskcdFilial0 takes the Else branch and is checked against
            ' mskcdEmpresa1.
            If mskcdFilial Is mskcdFilial0 Then
                If cboTpTransferencia.ListIndex = 0 AndAlso glbCdEmpresa <> Val(mskcdEmpresa0.Text) Then
                    ' Val of an empty or non-numeric company gives 0, so no lookup is opened until
                    ' a company is typed; Exit Sub still runs Finally, which restores the pointer.
                    If Val(mskcdEmpresa0.Text) = 0 Then
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = LocDataBaseEmpresaDestinoODBC.Connect
                End If
            Else
                If cboTpTransferencia.ListIndex = 0 AndAlso glbCdEmpresa <> Val(mskcdEmpresa1.Text) Then
                    If Val(mskcdEmpresa1.Text) = 0 Then
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = LocDataBaseEmpresaDestinoODBC.Connect
                End If
            End If

            glbTituloConsulta = "Filial"
            glbNomeTabela = "Filial"
            glbCampo = "[cdFilial][NmFilial]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdFilial"
            glbSQL = "Select * from Filial order by nmFilial"
            ' Shows the lookup grid using the globals set above; the chosen cdFilial comes back in
            ' glbItemSelect.
            supConsultaTabela("", Nothing)

            ' Both parameters are reset to "0" after the lookup.
            glbParametro = "0"
            glbParametro1 = "0"

            ' Focus is returned to the field whether or not a row was chosen.
            supVoltaCampo(mskcdFilial)

            If glbItemSelect <> "" Then
                mskcdFilial.Text = glbItemSelect
                ' Moves focus on as if the user pressed Tab.
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    Sub mskCdLocal0_ButtonClick()
        ConsultaLocal(mskCdLocal0)
    End Sub
    Sub mskCdLocal1_ButtonClick()
        ConsultaLocal(mskCdLocal1)
    End Sub

    ''' <summary>
    ''' Same flow as ConsultaFilial, with the same per-side connection choice, but for Local codes.
    ''' </summary>
    Private Sub ConsultaLocal(ByVal mskCdLocal As ISUMask)

        Try
            If Form.ActiveControl6 IsNot mskCdLocal Then
                return
            End If

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            If mskCdLocal Is mskCdLocal0 Then
                If cboTpTransferencia.ListIndex = 0 AndAlso glbCdEmpresa <> Val(mskcdEmpresa0.Text) Then
                    If Val(mskcdEmpresa0.Text) = 0 Then
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = LocDataBaseEmpresaDestinoODBC.Connect
                End If
            Else
                If cboTpTransferencia.ListIndex = 0 AndAlso glbCdEmpresa <> Val(mskcdEmpresa1.Text) Then
                    If Val(mskcdEmpresa1.Text) = 0 Then
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = LocDataBaseEmpresaDestinoODBC.Connect
                End If
            End If

            glbTituloConsulta = "Local"
            glbNomeTabela = "Lotacao"
            glbCampo = "[cdLocal]@[dsLocal][cdLotacaoX][nmLotacaoX]"
            glbNomeColunas = "[Local] [ ] [Lotação] [ ]"
            glbTamanhoColunas = "6 20 20 20"
            glbRetorno = "cdLocal"
            ' Joins Lotacao to Local on cdLocal and aliases the lotação columns so they match the
            ' names in glbCampo; only rows of the organogram in glbcdOrganogramaPrincipal are
            ' listed.
            glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao as cdLotacaoX, nmLotacao as nmLotacaoX from Lotacao, LocaL"
            glbSQL = glbSQL & " where Lotacao.cdLocal = Local.cdLocal"
            glbSQL = glbSQL & " and cdOrganograma = " & glbcdOrganogramaPrincipal
            glbSQL = glbSQL & " order by cdLotacao"
            supConsultaTabela("", Nothing)

            glbParametro = "0"
            glbParametro1 = "0"

            supVoltaCampo(mskCdLocal)

            If glbItemSelect <> "" Then
                mskCdLocal.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub
    Sub cmdConsultaMatricula0_Click()
        ' Only the button that has focus may start the lookup for its side.
        If Form.ActiveControl6 IsNot cmdConsultaMatricula0 Then
            Exit Sub
        End If

        ConsultaMatricula(0%)
    End Sub
    Sub cmdConsultaMatricula1_Click()
        If Form.ActiveControl6 IsNot cmdConsultaMatricula1 Then
            Exit Sub
        End If

        ConsultaMatricula(1%)
    End Sub
    ''' <summary>
    ''' Index selects the side: 0 fills txtMatricula0/mskContrato0 and 1 fills
    ''' txtMatricula1/mskContrato1; any other value runs the lookup but writes nothing back.
    ''' </summary>
    Private Sub ConsultaMatricula(ByRef Index As Short)

        Try
            ' Cleared before the lookup, together with the hourglass pointer that the Finally
            ' block resets.
            GlbDarExitSub = ""
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeTabela = "Funcionario"
            glbCampo = "@[nmFuncionario] [cdMatricula] [sqContrato] [nmLotacao] [DtRescisao] [DtAdmissao] [cdVinculoEmpregaticio] [dsVinculoEmpregaticio]"
            glbNomeColunas = "[Nome] [Matrícula] [Contrato] [Lotação] [Rescisão] [Admissão] [Cód.] [Vínculo]"
            glbTamanhoColunas = "22 8 7 15 12 12 04 30"
            ' Two return fields, registration number and contract, are read back below.
            glbRetorno = "cdMatricula SqContrato"
            glbSQL = ""
            glbSQL = glbSQL & "SELECT cdMatricula, sqContrato, nmFuncionario, NmLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio"
            glbSQL = glbSQL & " FROM  funcionario, Pessoa, Lotacao, VinculoEmpregaticio "
            glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & " AND   Lotacao.cdLocal = Funcionario.CdLocal"
            ' The organogram filter here comes from BuscaOrganogramaPrincipal() rather than
            ' glbcdOrganogramaPrincipal as in ConsultaLocal.
            glbSQL = GlbSQL & " AND   Lotacao.cdOrganograma = " & BuscaOrganogramaPrincipal()
            glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
            glbSQL = glbSQL & " ORDER BY Pessoa.NmFuncionario, cdMatricula, sqContrato"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' Unlike Filial and Local, the SQL is built before the connection is chosen; the
            ' transfer-type test wraps both sides here.
            If cboTpTransferencia.ListIndex = 0 Then
                If Index = 0 Then
                    If glbCdEmpresa <> Val(mskcdEmpresa0.Text) Then
                        If Val(mskcdEmpresa0.Text) = 0 Then
                            Exit Sub
                        End If
                        glbNomeDatabase = ""
                        glbConnect = LocDataBaseEmpresaDestinoODBC.Connect
                    End If
                ElseIf Index = 1 Then
                    If glbCdEmpresa <> Val(mskcdEmpresa1.Text) Then
                        If Val(mskcdEmpresa1.Text) = 0 Then
                            Exit Sub
                        End If
                        glbNomeDatabase = ""
                        glbConnect = LocDataBaseEmpresaDestinoODBC.Connect
                    End If
                End If
            End If

            supConsultaTabela("", Nothing)

            ' The pointer is restored before the result is applied; Finally restores it again on
            ' every path.
            Screen6.MousePointer = MousePointerConstants.vbDefault

            If Index = 0 Then
                If glbItemSelect <> "" Then

                    ' supRetiraRetorno supplies the registration, and glbItemSelect is then read
                    ' as the contract.
                    txtMatricula0.Text = supRetiraRetorno()
                    ' CShort turns "03" into 3, so the contract shows as "3"; a value that is not
                    ' numeric or does not fit a Short raises and goes to supTrataErro.
                    mskContrato0.Text = CStr(CShort(glbItemSelect))
                    ' Reformats the registration with the "######-#" mask, for display in the
                    ' field.
                    txtMatricula0.Text = Format6(txtMatricula0.Text, "######-#", 0, 0)

                    supVoltaCampo(txtMatricula0)

                End If
            ElseIf Index = 1 Then
                If glbItemSelect <> "" Then

                    txtMatricula1.Text = supRetiraRetorno()
                    mskContrato1.Text = CStr(CShort(glbItemSelect))
                    txtMatricula1.Text = Format6(txtMatricula1.Text, "######-#", 0, 0)

                    supVoltaCampo(txtMatricula1)

                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' These code tables are always read through glbDataBaseODBC, whatever the transfer type or
    ''' company.
    ''' </summary>
    Sub MskCdTipoAdmissao_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Código da Entrada"
            glbNomeTabela = "TipoAdmissao"
            glbCampo = "[cdAdmissao][dsAdmissao][cdAdmissaoRais][cdAdmissaoCaged]"
            glbNomeColunas = "[Código] [Descrição] [Cód. Rais] [Cód. Caged] "
            glbRetorno = "cdAdmissao"
            glbTamanhoColunas = "6 35 9 10"
            ' Cleared so that no SQL left over from a previous lookup carries over into this one.
            glbSQL = ""

            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                MskCdTipoAdmissao.Text = glbItemSelect
                ' Fills the field's description from the chosen code.
                MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(MskCdTipoAdmissao.Text)
                SendKeys("{TAB}", False)
            Else
                ' With no selection, the field text is left as it was and focus goes back to it.
                supVoltaCampo(MskCdTipoAdmissao)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as MskCdTipoAdmissao_ButtonClick, over the TipoDesligamento table.
    ''' </summary>
    Sub MskCdTipoDesligamento_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Código da Saída"
            glbNomeTabela = "TipoDesligamento"
            glbCampo = "[cdDesligamento][dsDesligamento][cdRais][cdCaged]"
            glbNomeColunas = "[Código] [Descrição][Cód. Rais][Cód. Caged]"
            glbRetorno = "cdDesligamento"
            glbTamanhoColunas = "6 35 9 10"
            glbSQL = ""

            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                MskCdTipoDesligamento.Text = glbItemSelect
                ' The description is read again from the selected code so it matches the new text.
                MskCdTipoDesligamento.Description = LeituraTipoDesligamento(MskCdTipoDesligamento.Text)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(MskCdTipoDesligamento)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Field controls used by the handlers above; the 0/1 pairs mirror the two company sides.
    ''' </summary>
    Public WithEvents MskCdTipoAdmissao As SUControls.ISUMask
    Public WithEvents MskCdTipoDesligamento As SUControls.ISUMask
    Public WithEvents txtMatricula0 As SUControls.ISUMask
    Public WithEvents txtMatricula1 As SUControls.ISUMask
    Public WithEvents mskContrato0 As SUControls.ISUMask
    Public WithEvents mskContrato1 As SUControls.ISUMask
    Public WithEvents cmdConsultaMatricula0 As SUControls.ISUCommandButton
    Public WithEvents cmdConsultaMatricula1 As SUControls.ISUCommandButton
    Public WithEvents mskCdLocal1 As SUControls.ISUMask
    Public WithEvents mskcdFilial0 As SUControls.ISUMask
    Public WithEvents mskCdLocal0 As SUControls.ISUMask
End Class
