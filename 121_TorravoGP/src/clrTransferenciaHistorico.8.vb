' Fills the transfer-history form from the current history record and sets which fields can be
' edited, then handles key and focus events for the two company fields. MostraDados reads the
' current snpHistorico row when locExiste is -1. For filial ("F") and local ("L") moves, it looks
' up the next movement of the same kind to fill the right-hand side. For company moves,
' inTransferencia decides whether this company sits on side 0 or side 1. For a new record, it only
' sets which controls are enabled, based on the selected transfer type.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Public Class clrTransferenciaHistorico
    Inherits SUControlador


    ''' <summary>
    ''' Side 0 controls (mskcdFilial0, mskCdLocal0 and the others ending in 0) hold the origin or
    ''' previous assignment, and side 1 controls hold the destination, next or current one. The
    ''' numeric first argument given to BuscaDescricao, ProcuraLocalX, LeituraLotacao and
    ''' BuscaInformacaoFuncionarioX matches the side being filled.
    ''' </summary>
    Private Sub MostraDados()
        ' -1 means an existing history row is being shown. Any other value goes to the editing
        ' branch at the end, which reads nothing from snpHistorico.
        If locExiste = -1 Then
            ' "E" maps to combo index 0, "F" to index 1, and every other value to index 2. Only
            ' the "E" layout uses the captions Origem and Destino.
            If snpHistorico("tpTransferencia").Value = "E" Then
                cboTpTransferencia.ListIndex = 0
                Me.FraOrigem.Text = "Origem"
                Me.FraDestino.Text = "Destino"
            Else
                Me.FraOrigem.Text = "Anterior"
                Me.FraDestino.Text = "Próxima"
                If snpHistorico("tpTransferencia").Value = "F" Then
                    cboTpTransferencia.ListIndex = 1
                Else
                    cboTpTransferencia.ListIndex = 2
                End If
            End If
            locDtCompetencia = snpHistorico("DtTransferencia").Value
            mskdtCompetencia.Text = locDtCompetencia
            ' A filial move shows this row's filial and local as the previous assignment on side
            ' 0, and the next filial move after it on side 1.
            If snpHistorico("tpTransferencia").Value = "F" Then
                MskCdTipoAdmissao.Text = snpHistorico("cdTipoAdmissao").Value
                If Me.MskCdTipoAdmissao.Text <> "0" Then
                    MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(Me.MskCdTipoAdmissao.Text)
                End If
                MskCdTipoDesligamento.Text = snpHistorico("cdTipoDesligamento").Value
                If Me.MskCdTipoDesligamento.Text <> "0" Then
                    MskCdTipoDesligamento.Description = LeituraTipoDesligamento(Me.MskCdTipoDesligamento.Text)
                End If

                ' TOP 1 with an ascending DtTransferencia order and a strict date comparison
                ' returns the earliest later F or E row, so L rows are skipped. For example, with
                ' F on 01/03, L on 01/06 and E on 01/09, viewing 01/03 finds 01/09. The date is
                ' written month-first inside # delimiters and string literals are wrapped in
                ' Chr(34).
                glbSQL = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " And DtTransferencia > #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# AND (TpTransferencia = " & Chr(34) & supDuplicaAspas("F") & Chr(34) & " or TpTransferencia = " & Chr(34) & supDuplicaAspas("E") & Chr(34) & ") ORDER BY DtTransferencia "
                ' If the query fails, the mouse pointer is reset and the method exits. The combo,
                ' captions, date and admission and dismissal codes are already filled at that
                ' point.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    locFilialProxima = glbSnapShot("CdFilialTransf").Value
                    ' A zero or empty local in the next row leaves locLocalProximo holding
                    ' whatever value it already had.
                    If Val(glbSnapShot("cdLocalTransf").Value) > 0 Then
                        locLocalProximo = glbSnapShot("cdLocalTransf").Value
                    End If
                    glbSnapShot.Close()
                Else
                    ' With no later movement, the employee's present filial and local are the
                    ' "next" values. When the combo is not on index 0 (always true in this
                    ' branch), the side 1 caption becomes "Atual".
                    locFilialProxima = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdFilial")
                    locLocalProximo = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdLocal")
                    If cboTpTransferencia.ListIndex <> 0 Then
                        Me.FraDestino.Text = "Atual"
                    End If
                End If

                If Val(snpHistorico("CdFilialTransf").Value) > 0 Then
                    mskcdFilial0.Text = snpHistorico("CdFilialTransf").Value
                    mskcdFilial0.Description = BuscaDescricao(0, "Filial", mskcdFilial0.Text, "cdFilial",
                                                         "nmFilial")
                End If

                If Val(snpHistorico("cdLocalTransf").Value) > 0 Then
                    mskCdLocal0.Text = snpHistorico("cdLocalTransf").Value
                    mskCdLocal0.Description = ProcuraLocalX(0, mskCdLocal0.Text)
                    lbllotacao0.Caption = LeituraLotacao(0, mskCdLocal0.Text)
                End If
                If Val(locFilialProxima) > 0 Then
                    mskcdFilial1.Text = locFilialProxima
                    mskcdFilial1.Description = BuscaDescricao(1, "Filial", mskcdFilial1.Text, "cdFilial",
                                                         "nmFilial")
                End If
                If locLocalProximo > 0 Then
                    mskCdLocal1.Text = locLocalProximo
                    mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
                    lbllotacao1.Caption = LeituraLotacao(1, mskCdLocal1.Text)
                End If

                ' Only the previous filial, the admission code and the dismissal code stay
                ' editable. The next assignment is derived, so it is locked.
                mskcdFilial1.Enabled = False
                mskCdLocal1.Enabled = False
                MskCdTipoDesligamento.Enabled = True
                MskCdTipoAdmissao.Enabled = True
                mskcdFilial0.Enabled = True
                mskCdLocal0.Enabled = False

            ElseIf snpHistorico("tpTransferencia").Value = "L" Then
                ' Same lookup as the filial case, but it matches L or E rows, so a later local
                ' move or a company move ends the search.
                glbSQL = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " And DtTransferencia > #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# AND (TpTransferencia = " & Chr(34) & supDuplicaAspas("L") & Chr(34) & " or TpTransferencia = " & Chr(34) & supDuplicaAspas("E") & Chr(34) & ") ORDER BY DtTransferencia "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    locLocalProximo = glbSnapShot("cdLocalTransf").Value
                    glbSnapShot.Close()
                Else
                    locLocalProximo = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdLocal")
                    If cboTpTransferencia.ListIndex <> 0 Then
                        Me.FraDestino.Text = "Atual"
                    End If
                End If
                If Val(snpHistorico("cdLocalTransf").Value) > 0 Then
                    mskCdLocal0.Text = snpHistorico("cdLocalTransf").Value
                    mskCdLocal0.Description = ProcuraLocalX(0, mskCdLocal0.Text)
                    lbllotacao0.Caption = LeituraLotacao(0, mskCdLocal0.Text)
                End If
                If locLocalProximo > 0 Then
                    mskCdLocal1.Text = locLocalProximo
                    mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
                    lbllotacao1.Caption = LeituraLotacao(1, mskCdLocal1.Text)
                End If
                mskcdFilial1.Enabled = False
                mskCdLocal1.Enabled = False
                MskCdTipoDesligamento.Enabled = False
                mskcdFilial0.Enabled = False
                mskCdLocal0.Enabled = True

            Else
                ' All remaining types, including "E", are treated as company transfers. A code of
                ' "0" means none, so its description lookup is skipped.
                MskCdTipoAdmissao.Text = snpHistorico("cdTipoAdmissao").Value
                If Me.MskCdTipoAdmissao.Text <> "0" Then
                    MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(Me.MskCdTipoAdmissao.Text)
                End If
                MskCdTipoDesligamento.Text = snpHistorico("cdTipoDesligamento").Value
                If Me.MskCdTipoDesligamento.Text <> "0" Then
                    MskCdTipoDesligamento.Description = LeituraTipoDesligamento(Me.MskCdTipoDesligamento.Text)
                End If

                locinTransferencia.Value = snpHistorico("inTransferencia").Value

                ' chkAcerto is reset to unchecked and hidden, then shown checked but read-only
                ' only when InServico is "A".
                chkAcerto.Value = 0
                chkAcerto.Enabled = False
                chkAcerto.Visible = False
                If snpHistorico("InServico").Value = "A" Then
                    chkAcerto.Value = 1
                    chkAcerto.Enabled = False
                    chkAcerto.Visible = True
                End If

                ' "D" puts this company, matricula and contract on side 0 and the other company's
                ' record on side 1. "O", handled further down, swaps the sides.
                If snpHistorico("inTransferencia").Value = "D" Then
                    mskcdEmpresa0.Text = glbCdEmpresa
                    mskcdEmpresa0.Description = LeituraEmpresa(mskcdEmpresa0.Text)

                    txtMatricula0.Text = Format6(glbCdMatricula, "######-#")
                    mskContrato0.Text = glbSqContrato

                    ' A null transfer company becomes "0". The Val check then skips the name
                    ' lookup, which leaves the description unchanged.
                    If IsNull(snpHistorico("CdEmpresaTransf").Value) Then
                        mskcdEmpresa1.Text = "0"
                    Else
                        mskcdEmpresa1.Text = snpHistorico("CdEmpresaTransf").Value
                    End If

                    If Val(mskcdEmpresa1.Text) > 0 Then
                        mskcdEmpresa1.Description = LeituraEmpresa(mskcdEmpresa1.Text)
                    End If
                    locCdEmpresa = mskcdEmpresa1.Text

                    ' The second company's database is opened only when its name lookup produced a
                    ' description. This call comes before the side 1 filial and local lookups.
                    If Me.mskcdEmpresa1.Description <> "" Then
                        Abre_DataBaseEmpresaDestino(1)
                    End If

                    txtMatricula1.Text = Format6(snpHistorico("CdMatriculaTransf").Value, "######-#")
                    mskContrato1.Text = snpHistorico("SqContratoTransf").Value

                    mskcdEmpresa0.Enabled = False
                    txtMatricula0.Enabled = False
                    mskContrato0.Enabled = False

                    ' The target company field can be edited only when the stored transfer company
                    ' equals the current company.
                    If locCdEmpresa <> glbCdEmpresa Then
                        mskcdEmpresa1.Enabled = False
                    Else
                        mskcdEmpresa1.Enabled = True
                    End If
                    txtMatricula1.Enabled = False
                    mskContrato1.Enabled = False
                    cmdConsultaMatricula0.Enabled = False
                    cmdConsultaMatricula1.Enabled = False

                    ' The origin filial and local come from the employee's present data, not from
                    ' this history row.
                    mskcdFilial0.Text = BuscaInformacaoFuncionarioX(0, snpHistorico("cdMatricula").Value,
                                                         snpHistorico("sqContrato").Value, "cdFilial")
                    mskcdFilial0.Description = BuscaDescricao(0, "Filial", mskcdFilial0.Text, "cdFilial",
                                                         "nmFilial")

                    mskCdLocal0.Text = BuscaInformacaoFuncionarioX(0, snpHistorico("cdMatricula").Value,
                                                         snpHistorico("sqContrato").Value, "CdLocal")
                    mskCdLocal0.Description = ProcuraLocalX(0, mskCdLocal0.Text)
                    lbllotacao0.Caption = LeituraLotacao(0, mskCdLocal0.Text)

                    If Val(snpHistorico("CdFilialTransf").Value) > 0 Then
                        mskcdFilial1.Text = Val(snpHistorico("CdFilialTransf").Value)
                        mskcdFilial1.Description = BuscaDescricao(1, "Filial", mskcdFilial1.Text, "cdFilial",
                                                             "nmFilial")
                    End If

                    ' A zero or empty local shows no description and no lotação, rather than
                    ' looking up code 0.
                    mskCdLocal1.Text = Val(snpHistorico("cdLocalTransf").Value)
                    If Val(mskCdLocal1.Text) > 0 Then
                        mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
                        lbllotacao1.Caption = LeituraLotacao(1, mskCdLocal1.Text)
                    Else
                        mskCdLocal1.Description = ""
                        lbllotacao1.Caption = ""
                    End If

                    mskcdFilial0.Enabled = False
                    mskcdFilial1.Enabled = True
                    mskCdLocal0.Enabled = False
                    MskCdTipoDesligamento.Enabled = True
                    MskCdTipoAdmissao.Enabled = True
                    mskCdLocal1.Enabled = True

                ElseIf snpHistorico("inTransferencia").Value = "O" Then
                    ' In the "O" case the other company is the origin. Its null handling and the
                    ' conditional database opening mirror the "D" case, but use side 0.
                    If IsNull(snpHistorico("CdEmpresaTransf").Value) Then
                        mskcdEmpresa0.Text = "0"
                    Else
                        mskcdEmpresa0.Text = snpHistorico("CdEmpresaTransf").Value
                    End If

                    If Val(mskcdEmpresa0.Text) > 0 Then
                        mskcdEmpresa0.Description = LeituraEmpresa(mskcdEmpresa0.Text)
                    End If
                    locCdEmpresa = mskcdEmpresa0.Text

                    If Me.mskcdEmpresa0.Description <> "" Then
                        Abre_DataBaseEmpresaDestino(0)
                    End If

                    txtMatricula0.Text = Format6(snpHistorico("CdMatriculaTransf").Value, "######-#")
                    mskContrato0.Text = snpHistorico("SqContratoTransf").Value

                    mskcdEmpresa1.Text = glbCdEmpresa
                    mskcdEmpresa1.Description = LeituraEmpresa(mskcdEmpresa1.Text)

                    txtMatricula1.Text = Format6(glbCdMatricula, "######-#")
                    mskContrato1.Text = glbSqContrato
                    If locCdEmpresa <> glbCdEmpresa Then
                        mskcdEmpresa0.Enabled = False
                    Else
                        mskcdEmpresa0.Enabled = True
                    End If
                    txtMatricula0.Enabled = False
                    mskContrato0.Enabled = False

                    mskcdEmpresa1.Enabled = False
                    txtMatricula1.Enabled = False
                    mskContrato1.Enabled = False
                    cmdConsultaMatricula0.Enabled = False
                    cmdConsultaMatricula1.Enabled = False

                    ' The destination side is this company, so filial and local are read through
                    ' side index 1 from the employee's present data.
                    mskcdFilial1.Text = BuscaInformacaoFuncionarioX(1, snpHistorico("cdMatricula").Value,
                                                         snpHistorico("sqContrato").Value, "cdFilial")
                    mskcdFilial1.Description = BuscaDescricao(1, "Filial", mskcdFilial1.Text, "cdFilial",
                                                         "nmFilial")
                    mskCdLocal1.Text = BuscaInformacaoFuncionarioX(1, snpHistorico("cdMatricula").Value,
                                                         snpHistorico("sqContrato").Value, "CdLocal")

                    mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
                    lbllotacao1.Caption = LeituraLotacao(1, mskCdLocal1.Text)

                    mskcdFilial0.Text = Val(snpHistorico("CdFilialTransf").Value)
                    mskcdFilial0.Description = BuscaDescricao(0, "Filial", mskcdFilial0.Text, "cdFilial",
                                                         "nmFilial")
                    mskCdLocal0.Text = Val(snpHistorico("cdLocalTransf").Value)
                    If Val(mskCdLocal0.Text) > 0 Then
                        mskCdLocal0.Caption = ProcuraLocalX(0, mskCdLocal0.Text)
                        lbllotacao0.Caption = LeituraLotacao(0, mskCdLocal0.Text)
                    Else
                        mskCdLocal0.Description = ""
                        lbllotacao0.Caption = ""
                    End If
                    MskCdTipoDesligamento.Enabled = True
                    mskcdFilial0.Enabled = True
                    mskcdFilial1.Enabled = False
                    mskCdLocal0.Enabled = True
                    mskCdLocal1.Enabled = False
                    MskCdTipoAdmissao.Enabled = True
                End If
            End If

        Else
            ' With no existing row, only enabling and visibility change. Combo index -1 (nothing
            ' selected) is treated like index 0, the company-transfer layout.
            cboTpTransferencia.Enabled = True
            If cboTpTransferencia.ListIndex = 0 Or cboTpTransferencia.ListIndex = -1 Then
                chkAcerto.Enabled = False
                chkAcerto.Visible = True

                ' For a company transfer, the origin matricula and contract are entered and
                ' searched on side 0. The side 1 company and record fields stay locked.
                MskCdTipoDesligamento.Enabled = True

                txtMatricula0.Enabled = True
                mskContrato0.Enabled = True
                cmdConsultaMatricula0.Enabled = True

                mskcdEmpresa1.Enabled = False
                txtMatricula1.Enabled = False
                mskContrato1.Enabled = False
                MskCdTipoAdmissao.Enabled = False
                cmdConsultaMatricula1.Enabled = False

            ElseIf cboTpTransferencia.ListIndex = 1 Then
                chkAcerto.Enabled = False
                chkAcerto.Visible = False

                mskcdFilial0.Enabled = True
                mskcdFilial1.Enabled = False
                mskCdLocal1.Enabled = False
                mskCdLocal0.Enabled = False
            Else
                chkAcerto.Enabled = False
                chkAcerto.Visible = False

                mskcdFilial0.Enabled = False
                mskcdFilial1.Enabled = False
                mskCdLocal1.Enabled = False
                mskCdLocal0.Enabled = True
            End If
        End If

    End Sub

    Public Sub mskcdEmpresa0_KeyDown(ByRef keyCode As Short, ByRef shift As Short)

        Try
            ' Key code 113 is F2. Every other key is ignored, and any exception is handed to
            ' supTrataErro with the VB Err object.
            If keyCode = 113 Then
                supVoltaCampo(mskcdEmpresa1)
            End If
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdEmpresa1_KeyDown(ByRef keyCode As Short, ByRef shift As Short)

        Try
            ' F2 on the second company field passes that same field to supVoltaCampo.
            If keyCode = 113 Then
                supVoltaCampo(mskcdEmpresa1)
            End If
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdEmpresa0_Leave()
        ' Both company fields share one Leave routine, which is passed the control that lost
        ' focus, so the two sides follow the same exit handling.
        Call mskcdEmpresa_Leave(mskcdEmpresa0)
    End Sub
    Public Sub mskcdEmpresa1_Leave()
        Call mskcdEmpresa_Leave(mskcdEmpresa1)
    End Sub

End Class
