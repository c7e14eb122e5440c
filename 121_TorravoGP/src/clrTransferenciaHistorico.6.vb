' Prints a history report of employee workplace transfers and manages the entry form that loads
' one transfer record. Impressao is called once per row of snpRelatorio. It keeps the previous
' person, registration and contract in fields, so a name or block header is printed only when one
' of them changes. Each line is built in the 132-column buffer locLinha, printed, and then checked
' with glbSaltouPagina so the header is reprinted after a page break. LeHistorico loads
' HistoricoLotacao for the current registration and contract and locks the key fields, and
' Inicializacao_de_Campos unlocks them one level at a time. LeituraEmpresa and
' LeituraInstalacaoGeralDestino read the company name and the check-digit modulus.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrTransferenciaHistorico
    Inherits SUControlador

    ''' <summary>
    ''' LeHistorico disables this button together with the employee fields, and
    ''' Inicializacao_de_Campos enables it again.
    ''' </summary>
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton

    Public WithEvents CmdBotaoConsultaEspecificaDt As SUControls.ISUCommandButton

    ''' <summary>
    ''' Competence date field. It is disabled after a history load, and while it is disabled the
    ''' first step of Inicializacao_de_Campos re-enables it and returns focus to it.
    ''' </summary>
    Public WithEvents mskdtCompetencia As SUControls.ISUMask

    Public WithEvents lblDtAdmissao As SUControls.ISULabel

    Public WithEvents lblDtRescisao As SUControls.ISULabel

    Public WithEvents lblFilial As SUControls.ISULabel

    Public WithEvents lblLocal As SUControls.ISULabel

    Public WithEvents lblLota As SUControls.ISULabel

    ''' <summary>
    ''' Hidden on every reset together with lblDtRescisao.
    ''' </summary>
    Public WithEvents lblRescisao As SUControls.ISULabel

    Private Sub Impressao()
        ' With this error mode, a failed lookup or an invalid field access skips only that
        ' statement. The report continues, and the target keeps its previous value.
        On Error Resume Next
        Dim sp As String

        ' A zero value marks the first row of a run. The name goes into locLinha at column 1 but
        ' is not printed here: it is printed with the registration header at 59. Grouping
        ' therefore only works if rows arrive ordered by person.
        If locCdPessoaAnt = 0 Then
            locCdPessoaAnt = snpRelatorio("cdPessoa").Value
            Call supMontaLinha(locLinha, snpRelatorio("nmFuncionario").Value, 30, "E", 1)
        ElseIf locCdPessoaAnt <> snpRelatorio("cdPessoa").Value Then
            locCdPessoaAnt = snpRelatorio("cdPessoa").Value

            Call supMontaLinha(locLinha, snpRelatorio("nmFuncionario").Value, 30, "E", 1)
        End If

        ' A new block starts on the first row, or when either the registration or the contract
        ' differs from the previous row. A blank line is printed first to separate it from the
        ' previous block.
        If locCdMatriculaAnt = 0 OrElse Not ((locCdMatriculaAnt = snpRelatorio("matricula").Value) And (locSqContratoAnt = snpRelatorio("Contrato").Value)) Then
            sp = ""
            Call supImprimeLinha(sp, "")
            ' supImprimeLinha sets glbSaltouPagina when the page breaks. Every print in this
            ' routine is followed by this check so the page header appears before the next line.
            If glbSaltouPagina Then
                Call Cabecalho
            End If

            ' Saving the keys means later rows of the same contract print only their detail lines.
            locCdMatriculaAnt = snpRelatorio("matricula").Value
            locSqContratoAnt = snpRelatorio("Contrato").Value

            ' The employee's current local and branch are shown in the block header, next to the
            ' transfer rows.
            locLocalProximo = BuscaInformacaoFuncionarioX(0, snpRelatorio("matricula").Value, snpRelatorio("Contrato").Value, "CdLocal")
            locFilialProxima = BuscaInformacaoFuncionarioX(0, snpRelatorio("matricula").Value, snpRelatorio("Contrato").Value, "CdFilial")

            ' The registration is split into six characters, a slash and a check digit. For
            ' example, 12345 becomes "  1234/5", because "@@@@@@@" pads with spaces and "0000000"
            ' pads with zeros. The contract uses "#0" and the branch uses "000".
            locConteudo = Mid$(Format6(snpRelatorio("matricula").Value, "@@@@@@@", 0, 0), 1, 6) & "/" & Mid$(Format6(snpRelatorio("matricula").Value, "0000000", 0, 0), 7, 1) & " " & Format6(snpRelatorio("Contrato").Value, "#0", 0, 0) & " " & Format6(locFilialProxima, "000", 0, 0) & " - " & BuscaDescricao(0, "Filial", locFilialProxima, "cdFilial", "naFilial")
            ' The first field is 47 wide and starts at column 32. The local/lotação field starts
            ' at 79 (32+47), so the two fields sit side by side without overlap.
            Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 47), 47, "E", 32)

            locConteudo = Format6(locLocalProximo, "000", 0, 0) & " - " & Mid$(ProcuraLocalX(0, locLocalProximo), 1, 24) & " / " & Mid$(LeituraLotacao(0, locLocalProximo), 1, 27)
            Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 52), 52, "E", 79)

            Call supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                Call Cabecalho
            End If
        End If

        ' Clears the name and header so the detail line starts blank.
        locLinha = Space(132)

        ' The transfer date always goes at column 43. The type-specific text goes at column 54
        ' with width 76, ending at column 130, inside the 132-column buffer.
        Call supMontaLinha(locLinha, Format6(snpRelatorio("DtTransferencia").Value, "dd/mm/yyyy", 0, 0), 10, "E", 43)

        ' tpTransferencia picks the layout: "L" for local, "F" for branch and "E" for company. Any
        ' other value prints only the date line buffer, which is then reset at 218 without being
        ' printed.
        If snpRelatorio("tpTransferencia").Value = "L" Then
            ' Val returns 0 for a null-like or non-numeric code. In that case only the code and a
            ' dash are printed, and no description lookup is done.
            If Val(snpRelatorio("cdLocalTransf").Value) > 0 Then
                locConteudo = "Local  " & Format6(snpRelatorio("cdLocalTransf").Value, "000", 0, 0) & " - " & Mid$(ProcuraLocalX(0, snpRelatorio("cdLocalTransf").Value), 1, 30) & " / " & LeituraLotacao(0, snpRelatorio("cdLocalTransf").Value)
            Else
                locConteudo = "Local  " & Format6(snpRelatorio("cdLocalTransf").Value, "000", 0, 0) & " - "
            End If

            Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

            Call supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                Call Cabecalho
            End If

            ' The buffer is reset after each printed line so the next line does not carry old
            ' text.
            locLinha = Space(132)
        End If

        If snpRelatorio("tpTransferencia").Value = "F" Then
            If Val(snpRelatorio("CdFilialTransf").Value) > 0 Then
                locConteudo = "Filial " & Format6(snpRelatorio("CdFilialTransf").Value, "000", 0, 0) & " - " & BuscaDescricao(0, "Filial", snpRelatorio("CdFilialTransf").Value, "cdFilial", "nmFilial")
            Else
                locConteudo = "Filial " & Format6(snpRelatorio("CdFilialTransf").Value, "000", 0, 0) & " - "
            End If

            Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

            Call supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                Call Cabecalho
            End If

            locLinha = Space(132)
        End If

        ' For company transfers, inTransferencia "O" labels the lines as origin and any other
        ' value as destination. A null company code becomes 0 and takes the branch that prints
        ' codes without descriptions.
        If snpRelatorio("tpTransferencia").Value = "E" Then
            cboTpTransferencia.Text = ""
            locConteudo = "Empresa"
            locConteudo = "Empresa"
            If IsNull(snpRelatorio("CdEmpresaTransf").Value) Then
                locCdEmpresa = 0
            Else
                locCdEmpresa = snpRelatorio("CdEmpresaTransf").Value
            End If

            If snpRelatorio("inTransferencia").Value = "O" Then
                LocAux = " Origem  "
                mskcdEmpresa1.Text = glbCdEmpresa
            Else
                LocAux = " Destino "
                mskcdEmpresa0.Text = locCdEmpresa
            End If

            If locCdEmpresa > 0 Then
                locConteudo = locConteudo & LocAux & Format6(snpRelatorio("CdEmpresaTransf").Value, "000", 0, 0) & " - " & LeituraEmpresa(snpRelatorio("CdEmpresaTransf").Value)
                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If

                locLinha = Space(132)

                ' Abre_DataBaseEmpresaDestino is called before the branch and local descriptions
                ' are looked up.
                locCdEmpresa = snpRelatorio("CdEmpresaTransf").Value

                If locCdEmpresa <> 0 Then
                    Call Abre_DataBaseEmpresaDestino(0)
                End If

                locConteudo = "Filial "
                If Val(snpRelatorio("CdFilialTransf").Value) > 0 Then
                    locConteudo = locConteudo & LocAux & Format6(snpRelatorio("CdFilialTransf").Value, "000", 0, 0) & " - " & BuscaDescricao(0, "Filial", snpRelatorio("CdFilialTransf").Value, "cdFilial", "nmFilial")
                Else
                    locConteudo = locConteudo & LocAux & Format6(snpRelatorio("CdFilialTransf").Value, "000", 0, 0) & " - "
                End If

                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If

                locLinha = Space(132)

                locConteudo = "Local  "
                If Val(snpRelatorio("cdLocalTransf").Value) > 0 Then
                    locConteudo = locConteudo & LocAux & Format6(snpRelatorio("cdLocalTransf").Value, "000", 0, 0) & " - " & ProcuraLocalX(0, snpRelatorio("cdLocalTransf").Value) & " / " & LeituraLotacao(0, locLocalProximo)
                Else
                    locConteudo = locConteudo & LocAux & Format6(snpRelatorio("cdLocalTransf").Value, "000", 0, 0) & " - "
                End If

                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If

                locLinha = Space(132)

                locConteudo = "Matríc."
                ' Both parts of the target registration use zero padding. For example, 12345
                ' becomes "001234/5", and contract 2 prints as "2".
                locConteudo = locConteudo & LocAux & Mid$(Format6(snpRelatorio("CdMatriculaTransf").Value, "0000000", 0, 0), 1, 6) & "/" & Mid$(Format6(snpRelatorio("CdMatriculaTransf").Value, "0000000", 0, 0), 7, 1) & " " & Format6(snpRelatorio("SqContratoTransf").Value, "#0", 0, 0)
                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If
            Else
                locConteudo = locConteudo & LocAux & Format6(snpRelatorio("CdEmpresaTransf").Value, "000", 0, 0) & " - "
                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If

                locConteudo = "Filial "
                locConteudo = locConteudo & LocAux & Format6(snpRelatorio("CdFilialTransf").Value, "000", 0, 0) & " - "
                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If

                locLinha = Space(132)

                locConteudo = "Local  "
                locConteudo = locConteudo & LocAux & Format6(snpRelatorio("cdLocalTransf").Value, "000", 0, 0) & " - "
                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If

                locConteudo = "Matríc."
                locConteudo = locConteudo & LocAux & Mid$(Format6(snpRelatorio("CdMatriculaTransf").Value, "0000000", 0, 0), 1, 6) & "/" & Mid$(Format6(snpRelatorio("CdMatriculaTransf").Value, "0000000", 0, 0), 7, 1) & " " & Format6(snpRelatorio("SqContratoTransf").Value, "#0", 0, 0)
                Call supMontaLinha(locLinha, Mid$(locConteudo, 1, 76), 76, "E", 54)

                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call Cabecalho
                End If
            End If
        End If

        ' The buffer is left blank for the next row.
        locLinha = Space(132)
    End Sub

    ''' <summary>
    ''' Steps the form back one level. If a history was loaded, only the date field is reopened.
    ''' Otherwise the labels are cleared and the employee fields are unlocked or emptied, depending
    ''' on their state. In every case printing is enabled and LimpaCampo runs last.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        If mskdtCompetencia.Enabled = False Then
            mskdtCompetencia.Enabled = True
            cboTpTransferencia.Enabled = True
            CmdBotaoConsultaEspecificaDt.Enabled = True
            locExiste = 0
            Call supVoltaCampo(mskdtCompetencia)
        Else
            lblDtAdmissao.Caption = ""
            lblDtRescisao.Caption = ""
            lblFilial.Caption = ""
            lblLocal.Caption = ""
            lblLota.Caption = ""

            lblRescisao.Visible = False
            lblDtRescisao.Visible = False

            mskdtCompetencia.Clear()

            ' A locked registration means an employee was selected. The lookup fields are
            ' unlocked, and focus goes to the registration if one was typed, else to the name.
            If txtCdMatricula.Enabled = False Then
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                CmdBotaoConsultaEspecificaDt.Enabled = True
                locExiste = 0
                cboTpTransferencia.Enabled = False
                If txtCdMatricula.Text = "" Then
                    Call supVoltaCampo(txtNmFuncionario)
                Else
                    Call supVoltaCampo(txtCdMatricula)
                End If
            Else
                ' Not applies to the comparison, so this is true whenever the registration text is
                ' non-empty. The whole employee selection is then discarded.
                If Not txtCdMatricula.Text = "" Or Val(txtCdMatricula.Text) > 0 Then
                    mskdtCompetencia.Clear()
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    txtNmFuncionario.Enabled = True
                    CmdBotaoConsultaEspecifica.Enabled = True
                    CmdBotaoConsultaEspecificaDt.Enabled = True
                    locExiste = 0
                    Call supVoltaCampo(txtNmFuncionario)
                Else
                    ' With the registration empty, a locked name field is only reopened. An open
                    ' one is cleared with the contract.
                    If txtNmFuncionario.Enabled = False Then
                        txtNmFuncionario.Clear()
                        txtNmFuncionario.Enabled = True
                        CmdBotaoConsultaEspecifica.Enabled = True
                        CmdBotaoConsultaEspecificaDt.Enabled = True
                        Call supVoltaCampo(txtNmFuncionario)
                    Else
                        txtNmFuncionario.Clear()
                        txtCdMatricula.Clear()
                        mskSqContrato.Clear()
                        locExiste = 0
                        CmdBotaoConsultaEspecifica.Enabled = True
                        CmdBotaoConsultaEspecificaDt.Enabled = True
                        Call supVoltaCampo(txtNmFuncionario)
                    End If
                End If
            End If
        End If

        sbbButtonBar.Buttons.Item("Imprime").Enabled = True

        Call LimpaCampo()
    End Sub

    Private Sub LeHistorico()
        Dim LinhaSQL       As String

        ' Val turns a non-numeric glbCdMatricula into 0. With a valid competence date the query
        ' matches that exact date using a #mm/dd/yyyy# literal. Without one, it returns all rows
        ' newest first.
        LinhaSQL = "Select * from HistoricoLotacao where CdMatricula = " & CStr(Val(glbCdMatricula)) & " And SqContrato = " & glbSqContrato
        If IsDate6(locDtCompetencia) Then
            LinhaSQL = LinhaSQL & " And DtTransferencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        Else
            LinhaSQL = LinhaSQL & " order by DtTransferencia DESC"
        End If

        ' If the query fails, the pointer is restored and the key fields stay unlocked, so the
        ' user can retry.
        If Not supCreateRecordset(LinhaSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snoForwardOnly, glbPlataforma, snpHistorico) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        locinTransferencia.Value = ""

        ' When no row is found, the transfer type combo is enabled so a new record can be entered.
        If Not snpHistorico.EOF Then
            locExiste = True
        Else
            locExiste = 0
            cboTpTransferencia.Enabled = True
        End If

        ' MostraDados runs while snpHistorico is still open. Closing the recordset first would
        ' leave nothing to display.
        MostraDados()

        snpHistorico.Close()

        ' The key fields stay locked until Inicializacao_de_Campos reopens them.
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        mskdtCompetencia.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False
        CmdBotaoConsultaEspecificaDt.Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        ' The remaining button and focus steps apply only when a record was found.
        If Not locExiste = True Then
            Exit Sub
        End If

        ' Compares only the year and month of the competence date with glbDtRef.
        If CDate6(Format6(mskdtCompetencia.FormattedText, "yyyy/mm", 0, 0)) <> CDate6(Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If

        ' Combo positions 0 and 1 send focus to MskCdTipoDesligamento, and any other position
        ' sends it to mskCdLocal0.
        If cboTpTransferencia.ListIndex = 0 Then
            Call supVoltaCampo(MskCdTipoDesligamento)
        ElseIf cboTpTransferencia.ListIndex = 1 Then
            Call supVoltaCampo(MskCdTipoDesligamento)
        Else
            Call supVoltaCampo(mskCdLocal0)
        End If
    End Sub

    ''' <summary>
    ''' Reads from the general database rather than the company one. No recordset is passed, so the
    ''' row is read from glbSnapShot. For example, PEmpresa 5 gives "...cdEmpresa =5". It returns ""
    ''' when the query fails or no row exists.
    ''' </summary>
    Private Function LeituraEmpresa(PEmpresa As Short) As String
        Dim LinhaSQL       As String

        LinhaSQL = "Select * from RolEmpresas where cdEmpresa =" & PEmpresa
        If Not supCreateRecordset(LinhaSQL, 0, glbDatabase, glbDataBaseODBC, snoForwardOnly, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            LeituraEmpresa = ""
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            LeituraEmpresa = glbSnapShot("nmEmpresa").Value
        Else
            LeituraEmpresa = ""
        End If

        ' The close only happens on the success path. The failure path returns before the
        ' recordset is used.
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Reads InstalacaoGeral from the destination company database. The modulus is set to 10 only
    ''' when the stored value is 10; any other value, or an empty table, gives 11. If the query
    ''' fails, locInModuloCalculoDigito keeps its previous value.
    ''' </summary>
    Private Sub LeituraInstalacaoGeralDestino()
        glbSQL = "InstalacaoGeral"
        If supCreateRecordset(glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, snoForwardOnly, glbPlataforma, snpWork) = True Then
            If Not snpWork.EOF Then
                If snpWork("inModuloCalculoDigito").Value = 10 Then
                    locInModuloCalculoDigito = snpWork("inModuloCalculoDigito").Value
                Else
                    locInModuloCalculoDigito = 11
                End If
            Else
                locInModuloCalculoDigito = 11
            End If
            snpWork.Close()
        End If
    End Sub
End Class
