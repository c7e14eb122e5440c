' Event handlers for the controller that moves an employee from the current company to a
' destination company. Leaving the company field validates the destination, opens its database and
' reads whether it uses cargos e salários, which sets which trgFaixa columns can be edited. The
' other field handlers look up filial, cargo, local, vínculo and the admission and desligamento
' types for that destination, and refuse while glfCdEmpresa is still 0, so the company must be
' chosen first. OptAjuste disables the two type fields, and their Leave handlers skip all
' validation while it is selected. Valida_Municipio checks município cells in the correspondence
' grid.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports VBLibrary
Imports LayoutsESocial
Imports Torravo.GP.modeSocial
Imports GARMETIX.eSocial.Layouts
Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

#Region "membros"

    ''' <summary>
    ''' Cleared and disabled by OptAjuste_Click. mskcdTipoDesligamento_Leave checks it against
    ''' either the eSocial-restricted table or the plain desligamento table.
    ''' </summary>
    Public WithEvents MskCdTipoDesligamento As SUControls.ISUMask

    Public WithEvents MskCdTipoAdmissao As SUControls.ISUMask

    Public WithEvents mskCdLocal As SUControls.ISUMask

    Public WithEvents mskCdFuncao As SUControls.ISUMask

    Public WithEvents mskCdVinculo As SUControls.ISUMask

#End Region

#Region "Eventos"

#Region "Controles"

    ''' <summary>
    ''' Validates the destination company in a fixed order. Each failure shows a message and returns
    ''' focus to the field, so the Transfere button is enabled only when every check passes.
    ''' </summary>
    Sub mskcdEmpresa_Leave()

        Dim rcd As DAORecordset

        Try
            If modSULIB.supValidaCampo(mskcdEmpresa) = False Then
                Exit Sub
            End If

            ' A blank field becomes "0", so the zero test below rejects it instead of letting
            ' CShort fail on an empty string.
            If CType(mskcdEmpresa, ISUControl).Text = "" Then
                CType(mskcdEmpresa, ISUControl).Text = "0"
            End If

            If VB.Val(CType(mskcdEmpresa, ISUControl).Text) = 0 Then
                modSULIB.supSMsgBox("Empresa não cadastrada!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' An empty description from LeituraEmpresa means the code matched no company.
            mskcdEmpresa.Description = LeituraEmpresa(CType(mskcdEmpresa, ISUControl).Text)

            If mskcdEmpresa.Description = "" Then
                modSULIB.supSMsgBox("Empresa não cadastrada!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' The origin company is held in glbCdEmpresa. The destination must be a different
            ' code.
            If glbCdEmpresa = CType(mskcdEmpresa, ISUControl).Text Then
                modSULIB.supSMsgBox("Empresa de Destino deve ser diferente da Empresa de Origem!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' Set only after the checks above pass. The other Leave handlers read glfCdEmpresa and
            ' treat 0 as no destination yet. Text outside the Short range makes CShort throw,
            ' which the Catch below handles.
            glfCdEmpresa = CShort(CType(mskcdEmpresa, ISUControl).Text)

            ' Blocks the move when both companies share a CNPJ root, eSocial is enabled and the
            ' initial S-1000 load was sent. The last condition is joined with And, not AndAlso, so
            ' it is evaluated even when CNPJsIguais returns False.
            If CNPJsIguais(glbCdEmpresa, glfCdEmpresa) AndAlso funHabilitaeSocial("SEMTAGESOCIAL", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S1000, 0) Then
                modSULIB.supSMsgBox("Não é permitida a transferência de funcionário para Empresa do mesmo CNPJ. A movimentação para o mesmo CNPJ implica no envio de informações para o eSocial.", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' Maps the destination company code to its database name and checks that the database
            ' exists before it is opened.
            glbItemSelect = TraduzBancoDadosINI(glfCdEmpresa, "")

            If Abre_DataBase_VerificaExistencia(glbItemSelect) = False Then
                modSULIB.supSMsgBox("Banco de Dados Inexistente!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' Must run before the query below, which reads InstalacaoGeral through
            ' glfDatabaseEmpresaDestino and its ODBC connection.
            Abre_DataBaseEmpresaDestino()

            ' If the recordset cannot be created, the handler returns and leaves the Transfere
            ' button as it was.
            If Not supCreateRecordset("InstalacaoGeral", 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Snapshot, glbPlataforma, rcd) Then
                Exit Sub
            End If

            ' Reset so a flag read for an earlier destination cannot carry over. An empty
            ' InstalacaoGeral leaves it as "".
            glfUsaCargosSalariosDestino = ""

            Try

                If rcd.EOF = False Then
                    glfUsaCargosSalariosDestino = rcd!InUsoCargosSalarios.Value
                End If

            Finally
                ' Closes the recordset even when reading the field throws.
                rcd.Close()
            End Try


            ' Any value other than "S", including the empty default, locks grid columns 11 to 13.
            ' Only "S" makes them editable. The style numbers are passed to the grid as they
            ' stand.
            If glfUsaCargosSalariosDestino <> "S" Then
                Me.trgFaixa.Column(11).Editable = False
                Me.trgFaixa.ColumnStyle(11) = 8226
                Me.trgFaixa.Column(12).Editable = False
                Me.trgFaixa.ColumnStyle(12) = 8226
                Me.trgFaixa.Column(13).Editable = False
                Me.trgFaixa.ColumnStyle(13) = 8226
            Else
                Me.trgFaixa.Column(11).Editable = True
                Me.trgFaixa.ColumnStyle(11) = 34
                Me.trgFaixa.Column(12).Editable = True
                Me.trgFaixa.ColumnStyle(12) = 34
                Me.trgFaixa.Column(13).Editable = True
                Me.trgFaixa.ColumnStyle(13) = 34
            End If

            ' Reached only after all validations pass.
            sbbButtonBar.Buttons("Transfere").Enabled = True

        Catch ex As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the first 8 digits of both companies' NrInscricao match, which is the CNPJ
    ''' root shared by a company and its branches. Each value is zero-padded to 14 digits first, so
    ''' 1234567800019 becomes 01234567800019 and gives the root 01234567. A failed query or a
    ''' missing row gives False, so missing data never blocks the transfer on this ground.
    ''' </summary>
    Private Function CNPJsIguais(cdEmpresaOrigem As Short, cdEmpresaDestino As Short) As Boolean

        Dim rcd As DAORecordset

        Dim nrCNPJEmpresaOrigem As String

        Dim nrCNPJEmpresaDestino As String

        ' Both companies are read from the same view in the origin database (glbDatabase), so the
        ' view must hold a row for the destination code as well.
        If Not supCreateRecordset(
            "SELECT NrInscricao from GPview_eSocial_Empresa " &
            "where cdempresa = " & cdEmpresaOrigem, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rcd) Then

            Return False

        End If

        Try

            If rcd.EOF Then
                Return False
            End If

            ' Padding before Mid keeps the root aligned when the stored number has lost its
            ' leading zeros.
            nrCNPJEmpresaOrigem = VB.Mid(VB6Methods.Format6(rcd!nrInscricao.Value, "00000000000000", 0, 0), 1, 8)

        Finally
            rcd.Close()
        End Try

        If Not supCreateRecordset(
            "SELECT NrInscricao from GPview_eSocial_Empresa " &
            "where cdempresa = " & cdEmpresaDestino, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rcd) Then

            Return False

        End If

        Try

            If rcd.EOF Then
                Return False
            End If

            nrCNPJEmpresaDestino = VB.Mid(VB6Methods.Format6(rcd!nrInscricao.Value, "00000000000000", 0, 0), 1, 8)

        Finally
            rcd.Close()
        End Try

        ' Compares only the 8-character roots. Different branch suffixes still count as equal.
        Return nrCNPJEmpresaOrigem = nrCNPJEmpresaDestino

    End Function

    ''' <summary>
    ''' A zero or blank filial is accepted with an empty description and no lookup. A non-zero code
    ''' is looked up against the destination company.
    ''' </summary>
    Sub mskCdFilial_Leave()

        Try

            If modSULIB.supValidaCampo(mskCdFilial) = False Then
                Exit Sub
            End If

            If CType(mskCdFilial, ISUControl).Text = "" Then
                CType(mskCdFilial, ISUControl).Text = "0"
            End If

            ' Cleared first so a description from an earlier code does not remain when the new
            ' code is 0 or the lookup fails.
            mskCdFilial.Description = ""

            If VB.Val(CType(mskCdFilial, ISUControl).Text) = 0 Then
                Exit Sub
            End If

            ' A code typed before the destination company is chosen is left in place with only a
            ' warning, since focus is not returned to the field.
            If Me.glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            mskCdFilial.Description = LeituraFilialDestino(CType(mskCdFilial, ISUControl).Text)

            If mskCdFilial.Description = "" Then
                modSULIB.supSMsgBox("Filial não cadastrado!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskCdFilial)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Skips validation when focus moved to the tab strip (picTabs), so switching tabs does not
    ''' trigger the cargo check.
    ''' </summary>
    Sub mskCdFuncao_Leave()

        Try
            If MyBase.Form.ActiveControl6 Is Me.picTabs Then
                Exit Sub
            End If

            If modSULIB.supValidaCampo(mskCdFuncao) = False Then
                Exit Sub
            End If

            If CType(mskCdFuncao, ISUControl).Text = "" Then
                CType(mskCdFuncao, ISUControl).Text = "0"
            End If

            mskCdFuncao.Description = ""

            If VB.Val(CType(mskCdFuncao, ISUControl).Text) = 0 Then
                Exit Sub
            End If

            If Me.glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' The cargo is looked up in the destination database, which is passed in explicitly.
            ' It is not looked up in the origin company's database.
            mskCdFuncao.Description = LeituraCargo(CType(mskCdFuncao, ISUControl).Text, Me.glfDatabaseEmpresaDestino, Me.glfDataBaseEmpresaDestinoODBC)

            If mskCdFuncao.Description = "" Then
                modSULIB.supSMsgBox("Cargo não cadastrado!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskCdFuncao)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as the filial handler: 0 means no local, and a non-zero code is looked up with
    ''' ProcuraLocalDestino.
    ''' </summary>
    Sub mskcdLocal_Leave()

        Try
            If modSULIB.supValidaCampo(mskCdLocal) = False Then
                Exit Sub
            End If

            If CType(mskCdLocal, ISUControl).Text = "" Then
                CType(mskCdLocal, ISUControl).Text = "0"
            End If

            mskCdLocal.Description = ""

            If VB.Val(CType(mskCdLocal, ISUControl).Text) = 0 Then
                Exit Sub
            End If

            If Me.glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            mskCdLocal.Description = ProcuraLocalDestino(CType(mskCdLocal, ISUControl).Text)

            If mskCdLocal.Description = "" Then
                modSULIB.supSMsgBox("Local não cadastrado!", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskCdLocal)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub MskCdTipoAdmissao_Enter()
        Try
            If OptAjuste.Value Then
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Admission type is validated only for a real transfer. When OptAjuste is selected the field
    ''' is disabled and this handler returns immediately.
    ''' </summary>
    Sub MskCdTipoAdmissao_Leave()
        Try
            If OptAjuste.Value Then
                Exit Sub
            End If

            If modSULIB.supValidaCampo(MskCdTipoAdmissao) = False Then
                Exit Sub
            End If

            ' Zero or non-numeric text is normalised to "0" and accepted with no description and
            ' no message.
            MskCdTipoAdmissao.Description = ""

            If VB.Val(CType(MskCdTipoAdmissao, ISUControl).Text) = 0 Then
                CType(MskCdTipoAdmissao, ISUControl).Text = "0"
                Exit Sub
            End If

            If Me.glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' The Val test above makes this always true at this point. It keeps the lookup guarded
            ' against the literal "0".
            If CType(MskCdTipoAdmissao, ISUControl).Text <> "0" Then

                MskCdTipoAdmissao.Description = modGPLIB.LeituraMotivoAdmissao(CType(MskCdTipoAdmissao, ISUControl).Text)

                If MskCdTipoAdmissao.Description = "" Then
                    modSULIB.supSMsgBox("Tipo de admissão não cadastrado!", vbExclamation + vbOKOnly)
                    modSULIB.supVoltaCampo(MskCdTipoAdmissao)
                End If

            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub MskCdTipoDesligamento_Enter()
        Try
            If OptAjuste.Value Then
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the admission handler, a zero code does not return early. It still passes the
    ''' destination company check, and the lookup is skipped only because the text is "0".
    ''' </summary>
    Sub mskcdTipoDesligamento_Leave()

        Try
            If OptAjuste.Value Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is Me.picTabs Then
                Exit Sub
            End If

            If modSULIB.supValidaCampo(MskCdTipoDesligamento) = False Then
                Exit Sub
            End If

            MskCdTipoDesligamento.Description = ""

            ' Val of blank or non-numeric text is 0, so such input is rewritten to "0".
            If VB.Val(CType(MskCdTipoDesligamento, ISUControl).Text) = 0 Then
                CType(MskCdTipoDesligamento, ISUControl).Text = "0"
            End If

            If Me.glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            If CType(MskCdTipoDesligamento, ISUControl).Text <> "0" Then

                ' When eSocial is enabled for the employer and the initial S-2200 load was sent,
                ' only desligamento types mapped to an accepted eSocial motive are allowed.
                ' Otherwise the plain table lookup is used.
                If funHabilitaeSocial("Empregador", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then
                    MskCdTipoDesligamento.Description = LeituraTipoDesligamentoeSocial(VB.Val(CType(MskCdTipoDesligamento, ISUControl).Text))

                    ' LeituraTipoDesligamentoeSocial has already shown its own message, so this
                    ' path returns without the generic message below.
                    If MskCdTipoDesligamento.Description = "" Then
                        modSULIB.supVoltaCampo(MskCdTipoDesligamento)
                        Exit Sub
                    End If
                Else
                    MskCdTipoDesligamento.Description = modGPLIB.LeituraTipoDesligamento(VB.Val(CType(MskCdTipoDesligamento, ISUControl).Text))
                End If


                ' Reached with an empty description only on the plain-table path.
                If MskCdTipoDesligamento.Description = "" Then
                    modSULIB.supSMsgBox("Tipo Desligamento não cadastrado!", vbExclamation + vbOKOnly)
                    modSULIB.supVoltaCampo(MskCdTipoDesligamento)
                End If

            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns DsDesligamento only when the row's cdMtvDeslig_eSocial is one of 11, 12, 13, 25, 28,
    ''' 29 or 30. For example, a row mapped to 12 returns its description, and one mapped to 1 shows
    ''' the invalid-motive message and returns "". A missing row shows "not registered". The caller
    ''' relies on these messages being shown here.
    ''' </summary>
    Function LeituraTipoDesligamentoeSocial(ByVal PTipo As Short) As String

        Dim rcd As DAORecordset

        If Not supCreateRecordset("SELECT * FROM TipoDesligamento where CdDesligamento = " & Val(PTipo), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rcd) Then
            Return ""
        End If

        Try
            If rcd.EOF = False Then
                ' The accepted motive codes are compared as they stand. Any other value, including
                ' a null, falls to the message branch.
                If rcd!cdMtvDeslig_eSocial.Value = 11 Or rcd!cdMtvDeslig_eSocial.Value = 12 Or rcd!cdMtvDeslig_eSocial.Value = 13 Or
                    rcd!cdMtvDeslig_eSocial.Value = 25 Or rcd!cdMtvDeslig_eSocial.Value = 28 Or rcd!cdMtvDeslig_eSocial.Value = 29 Or rcd!cdMtvDeslig_eSocial.Value = 30 Then

                    Return rcd!DsDesligamento.Value

                Else
                    modSULIB.supSMsgBox("Motivo de desligamento informado não é um motivo válido para o eSocial!", vbExclamation + vbOKOnly)
                End If
            Else
                modSULIB.supSMsgBox("Tipo Desligamento não cadastrado!", vbExclamation + vbOKOnly)
            End If

        Finally
            rcd.Close()
        End Try

        ' Reached for every rejection. The recordset is already closed by the Finally.
        Return ""

    End Function

    ''' <summary>
    ''' Same as the cargo handler: skipped when focus goes to picTabs, 0 means none, and a non-zero
    ''' code is looked up as a vínculo in the destination company.
    ''' </summary>
    Sub mskCdVinculo_Leave()

        Try
            If MyBase.Form.ActiveControl6 Is Me.picTabs Then
                Exit Sub
            End If

            If modSULIB.supValidaCampo(mskCdVinculo) = False Then
                Exit Sub
            End If

            If CType(mskCdVinculo, ISUControl).Text = "" Then
                CType(mskCdVinculo, ISUControl).Text = "0"
            End If

            mskCdVinculo.Description = ""

            If VB.Val(CType(mskCdVinculo, ISUControl).Text) = 0 Then
                Exit Sub
            End If

            If Me.glfCdEmpresa = 0 Then
                modSULIB.supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' An empty result means the vínculo code is not registered for the destination.
            mskCdVinculo.Description = ProcuraVinculoEmpregaticioDestino(CType(mskCdVinculo, ISUControl).Text)

            If mskCdVinculo.Description = "" Then
                modSULIB.supSMsgBox("Vínculo não cadastrado.", vbExclamation + vbOKOnly)
                modSULIB.supVoltaCampo(mskCdVinculo)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cell-edit check for município columns in trgCorr1. Setting Cancel to True rejects the edit.
    ''' Other tables, other columns and empty values pass unchecked.
    ''' </summary>
    Private Sub Valida_Municipio(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

        Try
            ' Table 0 uses the glfBairroCorr rows and table 11 uses the glfLogradCorr rows. The
            ' two branches are otherwise identical.
            Select Case Me.cboTabelas.ListIndex
                    '========================================================================================================================================
                Case 0

                    Select Case Col
                        Case 3
                            ' In column 3, país and UF come from campo1 and campo2 and the
                            ' accepted município is stored in campo3. Column 8 uses campo6, campo7
                            ' and campo8 the same way.
                            If Value <> "" Then

                                ' País and UF must be non-zero before a município can be looked
                                ' up, because ProcuraMunicipio searches within them.
                                If VB.Val(Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo1) = 0 Then

                                    modSULIB.supSMsgBox("País deve ser Informado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                If VB.Val(Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo2) = 0 Then

                                    modSULIB.supSMsgBox("Uf deve ser Informada!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                ' glfNome receives the município name. Here it serves only as the
                                ' found or not-found test.
                                glfNome = ProcuraMunicipio(Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo1, Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo2, Value)

                                If Me.glfNome = "" Then

                                    modSULIB.supSMsgBox("Municipio não Cadastrado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                Else

                                    ' The value is written to the row array and the grid is
                                    ' refreshed so the cell shows the stored value.
                                    Me.glfBairroCorr(Row).campo3 = Value
                                    Me.trgCorr1.Refresh(0)

                                End If

                            End If

                        Case 8
                            If Value <> "" Then

                                If VB.Val(Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo6) = 0 Then

                                    modSULIB.supSMsgBox("País Deve ser Informado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                If VB.Val(Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo7) = 0 Then

                                    modSULIB.supSMsgBox("Uf Deve ser Informada!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                glfNome = ProcuraMunicipio(Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo6, Me.glfBairroCorr(Me.trgCorr1.RowIndex).campo7, Value)

                                If Me.glfNome = "" Then

                                    modSULIB.supSMsgBox("Município não Cadastrado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                Else

                                    Me.glfBairroCorr(Row).campo8 = Value
                                    Me.trgCorr1.Refresh(0)

                                End If

                            End If

                    End Select

                    '========================================================================================================================================
                Case 11

                    ' Same checks as table 0, applied to the logradouro correspondence rows.
                    Select Case Col
                        Case 3
                            If Value <> "" Then

                                If VB.Val(Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo1) = 0 Then

                                    modSULIB.supSMsgBox("País Deve ser Informado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                If VB.Val(Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo2) = 0 Then

                                    modSULIB.supSMsgBox("Uf Deve ser Informada!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                glfNome = ProcuraMunicipio(Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo1, Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo2, Value)

                                If Me.glfNome = "" Then
                                    modSULIB.supSMsgBox("Municipio não Cadastrado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    Me.glfLogradCorr(Row).campo3 = Value
                                    Me.trgCorr1.Refresh(0)
                                End If

                            End If

                        Case 8
                            If Value <> "" Then

                                If VB.Val(Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo6) = 0 Then

                                    modSULIB.supSMsgBox("País Deve ser Informado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                If VB.Val(Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo7) = 0 Then

                                    modSULIB.supSMsgBox("Uf Deve ser Informada!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                                glfNome = ProcuraMunicipio(Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo6, Me.glfLogradCorr(Me.trgCorr1.RowIndex).campo7, Value)

                                If Me.glfNome = "" Then

                                    modSULIB.supSMsgBox("Município não Cadastrado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                Else

                                    Me.glfLogradCorr(Row).campo8 = Value
                                    Me.trgCorr1.Refresh(0)

                                End If

                            End If

                    End Select

            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Selecting Ajuste clears and disables both type fields, which matches their Leave handlers
    ''' returning early while OptAjuste is selected.
    ''' </summary>
    Sub OptAjuste_Click()

        Try
            ' With eSocial enabled, the S-1000 status query must return a non-empty result. An
            ' empty result undoes the selection and directs the user to the legal transfer option.
            If funHabilitaeSocial("SEMTAGESOCIAL", False) Then
                ConsultaSituacaoEventoInicialS1000()

                If glfResultadoConsultaSituacaoS1000 = "" Then
                    OptAjuste.Value = False
                    modSULIB.supSMsgBox("Opção de Ajuste não permitida para Empresa que já possui Evento S-1000 armazenado no eSocial. Para movimentar funcionário para outra Empresa, utilizar a opção de Transferência Legal.", vbExclamation + vbOKOnly)
                    Exit Sub
                End If
            End If

            ' Cleared before being disabled so no stale type code stays in a field the user can no
            ' longer edit.
            Me.MskCdTipoAdmissao.Clear()
            Me.MskCdTipoDesligamento.Clear()
            CType(Me.MskCdTipoDesligamento, ISUControl).Enabled = False
            CType(Me.MskCdTipoAdmissao, ISUControl).Enabled = False

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the option on leave unless focus moved to the tab strip, the same rule the field
    ''' handlers use.
    ''' </summary>
    Sub OptAjuste_Leave()

        Try
            If MyBase.Form.ActiveControl6 Is Me.picTabs Then
                Exit Sub
            End If

            modSULIB.supValidaCampo(OptAjuste)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub optAtualizar_Leave()

        Try
            If MyBase.Form.ActiveControl6 Is Me.picTabs Then
                Exit Sub
            End If

            modSULIB.supValidaCampo(OptAtualizar)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#End Region


End Class
