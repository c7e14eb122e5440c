' Maintains the levels of the launch-information structure (ICEstruturaLancamento) of an
' accounting integration type. The user picks a type, then an existing level, and the form loads
' that level's labels, field type, size, decimals and value range. Focus-leave handlers check size
' against type and decimals, rebuild the minimum and maximum masks, and lock the field group
' through subProtegeCampos. For some types a four-row grid shows, per record type, the situation
' and content read from ICEstruturaLancamentoRegistro, and a double-click toggles the content row.
' Lookups and queries pass parameters and results through shared glb globals, so each step fills
' them just before the call that reads them.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Public Class frmEstruturaPlanoContaIC
Inherits frmBase
    Const DB_ATTACHEXCLUSIVE = 65536
    Const DB_ATTACHSAVEPWD = 131072
    Const DB_SYSTEMOBJECT = -2147483646
    Const DB_ATTACHEDTABLE = 1073741824
    Const DB_ATTACHEDODBC = 536870912

    ''' <summary>
    ''' Recordset of the level loaded by mskNivelLancamento_Leave. It stays open until Limpa or
    ''' Form_Unload closes it, and both of those ignore the error raised when no level was ever
    ''' loaded.
    ''' </summary>
    Dim snpVariavelCampo As DAORecordset
    Dim snpVariavelTabelaCampo As DAORecordset
    ''' <summary>
    ''' Set True in Form_Load and cleared on the first Form_Paint, so the form is cleared and the
    ''' default integration type is loaded only once.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Set to True (-1 as a Short) in Form_Load. Limpa clears the type description only while this
    ''' equals -1.
    ''' </summary>
    Dim locLimpaTipoCadastro As Short
    Dim locdsIdentificacaoCampo As String
    Dim locdsIdentificacaoCampoCP As String
    Dim locCampoVariavelExiste As Short
    Dim LocInc As String
    Dim locEXC As String
    Dim locnmTabela As String
    Dim locnmCampo As String
    ''' <summary>
    ''' Size, decimals and type text captured when each control gains focus. Each Leave handler
    ''' rebuilds the limit masks only when its value differs from the captured one, so tabbing
    ''' through an unchanged control keeps the limits already typed.
    ''' </summary>
    Dim locTamanhoAnterior
    Dim locDecimaisAnterior
    Dim locTipoAnterior
    Dim locnmTabelaFixa As String
    Dim locRegistroExiste As Short
    Dim locTabelaCampo() As typTabelaCampo
    Dim locIndice As Short
    Dim locSQL As String
    Dim LocvlTamanhoCampo As Short
    ''' <summary>
    ''' Code of the ICTIPO row flagged inIntegracaoPadrao = -1, or 0 when the query finds none.
    ''' </summary>
    Dim locCdTipoIntegracaoPadrao As Short
    ''' <summary>
    ''' Set to -1 whenever the cost-center checkbox is clicked.
    ''' </summary>
    Dim locinAltNivelCCusto As Short
    ''' <summary>
    ''' Backing store for the trgtpRegistro grid. Element 1 holds record-type codes, 2 their labels,
    ''' 3 the situation and 4 the content read from ICEstruturaLancamentoRegistro. Fields campo1 to
    ''' campo9 are the grid columns. Limpa redimensions it to 0..4.
    ''' </summary>
    Dim LoctpRegistro() As typQualquer

    ''' <summary>
    ''' Connects the button bar's Grava event to sbbButtonBar_Grava. The other bar events are bound
    ''' through Handles clauses.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Fills the record-type grid for the current type and level. The grid is enabled and filled
    ''' only for the types tested below; for any other type it is disabled and LoctpRegistro is left
    ''' unchanged.
    ''' </summary>
    Private Sub atualizaGrid()
        Dim snpRegistro As DAORecordset

        ' And binds tighter than Or, so the test passes for type 1 or for types 12 through 18. For
        ' example, 15 enables the grid, while 11 or 19 disables it.
        If mskcdtipointegracao.Text = "1" Or Val(mskcdtipointegracao.Text) > 11 And Val(mskcdtipointegracao.Text) < 19 Then
            trgtpRegistro.Enabled = True
            'Monta combo Situacao
            LoctpRegistro(1).campo1 = "1"
            LoctpRegistro(1).campo2 = "2"
            LoctpRegistro(1).campo3 = "3"
            LoctpRegistro(1).campo4 = "4"
            LoctpRegistro(1).campo5 = "5"
            LoctpRegistro(1).campo6 = "6"
            LoctpRegistro(1).campo7 = "8"
            LoctpRegistro(1).campo8 = "9"
            LoctpRegistro(1).campo9 = "10"
            LoctpRegistro(2).campo1 = "Desp.Orçam."
            LoctpRegistro(2).campo2 = "Desp.Orç.Patronal"
            LoctpRegistro(2).campo3 = "Desp.Extra"
            LoctpRegistro(2).campo4 = "Rec.Extra"
            LoctpRegistro(2).campo5 = "Rec.Orçam."
            LoctpRegistro(2).campo6 = "Líquido"
            LoctpRegistro(2).campo7 = "Extra Patron."
            LoctpRegistro(2).campo8 = "Rec.Extra"
            LoctpRegistro(2).campo9 = "Rec.Orçam."
        Else
            trgtpRegistro.Enabled = False
            Exit Sub
        End If
        ' Reads every record type stored for this integration type and level. The loop below drops
        ' each row into the column that matches its code.
        glbSQL = "Select * from ICEstruturaLancamentoRegistro where cdTipoIntegracao = "

        glbSQL = glbSQL & Val(Me.mskcdtipointegracao.Text)
        glbSQL = glbSQL & " and cdNivelEstruturaLancamento = " & Val(Me.mskNivelLancamento.Text)

        ' If the query fails, the codes and labels just set remain, but no situation or content is
        ' refreshed and the grid is not redrawn.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpSnapshot, _
                              glbPlataforma, snpRegistro) Then Exit Sub

        ' Each cdTpRegistro picks a column. For example, code 8 writes its dsSituacao to row 3 and
        ' its DsConteudo to row 4 of column 7. Codes outside the listed set are ignored, and
        ' columns with no matching row keep their earlier text.
        Do While Not snpRegistro.EOF
            Select Case snpRegistro("cdTpRegistro").Value
                Case 1
                    LoctpRegistro(3).campo1 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo1 = snpRegistro("DsConteudo").Value
                Case 2
                    LoctpRegistro(3).campo2 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo2 = snpRegistro("DsConteudo").Value
                Case 3
                    LoctpRegistro(3).campo3 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo3 = snpRegistro("DsConteudo").Value
                Case 4
                    LoctpRegistro(3).campo4 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo4 = snpRegistro("DsConteudo").Value
                Case 5
                    LoctpRegistro(3).campo5 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo5 = snpRegistro("DsConteudo").Value
                Case 6
                    LoctpRegistro(3).campo6 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo6 = snpRegistro("DsConteudo").Value
                Case 8
                    LoctpRegistro(3).campo7 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo7 = snpRegistro("DsConteudo").Value
                Case 9
                    LoctpRegistro(3).campo8 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo8 = snpRegistro("DsConteudo").Value
                Case 10
                    LoctpRegistro(3).campo9 = snpRegistro("dsSituacao").Value
                    LoctpRegistro(4).campo9 = snpRegistro("DsConteudo").Value
            End Select
            snpRegistro.MoveNext()
        Loop

        snpRegistro.Close()

        ' The grid pulls its cells through trgtpRegistro_Fetch, so refreshing redraws it from
        ' LoctpRegistro.
        trgtpRegistro.Refresh(0)
    End Sub
    ''' <summary>
    ''' Records the type text on entry so cbotpCampo_Leave can tell whether the user changed it.
    ''' </summary>
    Private Sub cbotpCampo_Enter() Handles cbotpCampo.Enter

        On Error GoTo TrataErro

        locTipoAnterior = cbotpCampo.Text

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub
    Private Sub cbotpCampo_Leave() Handles cbotpCampo.Leave

        On Error GoTo TrataErro

        ' When either gate returns False, the handler ends with no size checks and no locking.
        If Not supValidaCampo(cbotpCampo) Then Exit Sub

        If Not supCampoPreenchido(cbotpCampo) Then Exit Sub
        ' ListIndex 1 is Numérico, following the order set in Form_Load. The numeric checks run
        ' only once a size has been typed.
        If cbotpCampo.ListIndex = 1 And Me.mskvlTamanhoCampo.Text <> "" Then

            ' A numeric field holds at most 15 characters. On failure, focus returns to the size
            ' box and the field group is still locked.
            If If(mskvlTamanhoCampo.Text = "", 0, mskvlTamanhoCampo.Text) > 15 Then
                supSMsgBox("Para campo numérico o tamanho máximo permitido é 15.", 48)
                supVoltaCampo(mskvlTamanhoCampo)
                Call subProtegeCampos(cbotpCampo.ListIndex)
                Exit Sub
            Else
                ' With decimals, the size must exceed decimals + 1 to leave room for the comma and
                ' at least one integer digit. For example, size 3 with 2 decimals is refused and
                ' size 4 is accepted.
                If CShort(cbovlDecimaisCampo.Text) > 0 AndAlso CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
                    supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula).", 48)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Call subProtegeCampos(cbotpCampo.ListIndex)
                    Exit Sub
                End If

                ' Rebuilds the limit masks only when the type really changed. Example: size 10
                ' with 2 decimals gives Tag "N 7,2", a mask of ten & characters, minimum "0" and
                ' maximum "9999999,99".
                If cbotpCampo.Text <> locTipoAnterior Then
                    If CShort(cbovlDecimaisCampo.Text) > 0 Then
                        mskvlMinimo.Tag = "N " & CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                        ' The mask has one & per unit of size, so each limit box accepts exactly
                        ' that many characters.
                        mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMinimo.Text = "0"

                        mskvlMaximo.Tag = "N " & CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                        mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMaximo.Text = String6(CDbl(mskvlTamanhoCampo.Text) - (1 + CShort(cbovlDecimaisCampo.Text)), "9") + "," + String6(CShort(cbovlDecimaisCampo.Text), "9")
                    Else
                        mskvlMinimo.Tag = ""
                        mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMinimo.Text = "0"

                        mskvlMaximo.Tag = ""
                        mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMaximo.Text = String6(CInt(mskvlTamanhoCampo.Text), "9")
                    End If
                End If
            End If

        End If


        ' Reached whenever both gates pass, so any type choice that survives validation leaves the
        ' type, size, decimals and limit controls disabled.
        Call subProtegeCampos(cbotpCampo.ListIndex)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub cbovlDecimaisCampo_Enter() Handles cbovlDecimaisCampo.Enter

        On Error GoTo TrataErro
        ' Captures the decimals so the Leave handler rebuilds the masks only on a real change.
        locDecimaisAnterior = cbovlDecimaisCampo.Text
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub
    ''' <summary>
    ''' Applies the same decimals-versus-size rule as the size box, but returns focus to the
    ''' decimals box and does not lock the field group.
    ''' </summary>
    Private Sub cbovlDecimaisCampo_Leave() Handles cbovlDecimaisCampo.Leave
        On Error GoTo TrataErro
        If Not supValidaCampo(cbovlDecimaisCampo) Then Exit Sub

        ' A decimals value of 0 skips the size rule entirely.
        If CShort(cbovlDecimaisCampo.Text) > 0 AndAlso CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
            supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula).", 48)
            supVoltaCampo(cbovlDecimaisCampo)
            Exit Sub
        End If

        ' Same mask derivation as in cbotpCampo_Leave. For example, size 8 with 3 decimals gives
        ' Tag "N 4,3" and maximum "9999,999".
        If cbovlDecimaisCampo.Text <> locDecimaisAnterior Then
            If CShort(cbovlDecimaisCampo.Text) > 0 Then
                mskvlMinimo.Tag = "N " & CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                mskvlMinimo.Text = "0"

                mskvlMaximo.Tag = "N " & CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                mskvlMaximo.Text = String6(CDbl(mskvlTamanhoCampo.Text) - (1 + CShort(cbovlDecimaisCampo.Text)), "9") + "," + String6(CShort(cbovlDecimaisCampo.Text), "9")
            Else
                mskvlMinimo.Tag = ""
                mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                mskvlMinimo.Text = "0"

                mskvlMaximo.Tag = ""
                mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                mskvlMaximo.Text = String6(CInt(mskvlTamanhoCampo.Text), "9")
            End If
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub chkinCCusto_Click() Handles chkinCCusto.Click

        On Error GoTo TrataErro

        ' Marks that the user clicked the cost-center checkbox. Its initial state comes from
        ' ICTIPO.nrNivelCCusto in mskNivelLancamento_Leave.
        locinAltNivelCCusto = -1


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub chkinCCusto_Leave() Handles chkinCCusto.Leave


        On Error GoTo TrataErro

        supValidaCampo(chkinCCusto)


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub chkinGeralEvento_Leave() Handles chkinGeralEvento.Leave


        On Error GoTo TrataErro

        supValidaCampo(chkinGeralEvento)


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo TrataErro

        ' Turns off Grava as soon as the form starts to unload.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub


TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Opens the shared lookup for the integration type. It is offered only when a default type
    ''' exists, and it preselects that default.
    ''' </summary>
    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick

        On Error GoTo TrataErro

        DoEvents6()
        glbParametro = Me.mskcdtipointegracao.Text
        glbNomeDatabase = ""     'owner do banco de dados
        glbConnect = glbDatabaseEmpresaODBC.Connect 'Nome da base de dados

        ' Checks for a default integration type. If none is flagged, the user is warned and the
        ' type box is left as it was.
        glbSQL = "SELECT cdTipoIntegracao FROM ICTIPO "

        glbSQL = glbSQL & " WHERE inIntegracaoPadrao = -1 "

        ' On a failed query the handler ends silently, with no lookup shown.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpSnapshot, _
                              glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            locCdTipoIntegracaoPadrao = glbSnapShot("cdTipoIntegracao").Value
        Else
            locCdTipoIntegracaoPadrao = 0
        End If

        If locCdTipoIntegracaoPadrao <> 0 Then
            ' Closed here because RetornaIntegracaoPadrao, called below, reopens the shared
            ' glbSnapShot.
            glbSnapShot.Close()
            ' Configures the lookup globals that supConsultaTabela reads: title, table, fields,
            ' column headers, return field and query. The query offers only types 1 and 2, with
            ' descriptions cut to 13 and 18 characters.
            glbTituloConsulta = "Integração Contábil"
            glbNomeTabela = "ICTIPO"
            glbCampo = "cdTipoIntegracao @dsTipoIntegracao"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"
            glbSQL = "SELECT DISTINCT cdtipointegracao, SUBSTRING(dsTipoIntegracao,1,13) as dsTipoIntegracao "
            glbSQL = glbSQL & " FROM ICTIPO "
            glbSQL = glbSQL & " where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " Union SELECT DISTINCT cdtipointegracao, SUBSTRING(dsTipoIntegracao,1,18) as dsTipoIntegracao "
            glbSQL = glbSQL & " FROM ICTIPO "
            glbSQL = glbSQL & " where cdTipoIntegracao = 2"
            glbSQL = glbSQL & " ORDER BY dsTipoIntegracao"
            ' Preselects the default integration type in the lookup list.
            glbItemSelect = RetornaIntegracaoPadrao()

            supConsultaTabela("", Nothing)

            ' Concatenating "" turns a Null selection into an empty string before the test. An
            ' empty selection returns focus to the type box.
            If Trim(glbItemSelect & "") <> "" Then
                Me.mskcdtipointegracao.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdtipointegracao)
            End If
        Else
            supSMsgBox("Integração Contábil padrão não cadastrada!", 48)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If


        ' Resets glbItemSelect to Null so a later lookup does not see this choice, then sends TAB
        ' to move focus, which lets mskcdtipointegracao_Leave validate the new code.
        If glbItemSelect <> "" Then
            Me.mskcdtipointegracao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Returns the ICTipo code flagged inIntegracaoPadrao = -1, or 0 when no row carries the flag
    ''' or the query fails. If several rows carry it, the first row returned wins.
    ''' </summary>
    Public Function RetornaIntegracaoPadrao() As Short
        Dim snpSQL As String
        snpSQL = "SELECT cdTipoIntegracao FROM ICTipo WHERE inIntegracaoPadrao = -1"

        RetornaIntegracaoPadrao = 0

        If Not supCreateRecordset(snpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapshot, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            RetornaIntegracaoPadrao = glbSnapShot("cdTipoIntegracao").Value
        End If

        glbSnapShot.Close()
    End Function
    ''' <summary>
    ''' Opens the shared lookup over the levels of the integration type currently in the type box,
    ''' showing code and screen label. A chosen code is written back, and TAB is sent so
    ''' mskNivelLancamento_Leave loads that level.
    ''' </summary>
    Private Sub mskNivelLancamento_ButtonClick() Handles mskNivelLancamento.ButtonClick

        On Error GoTo TrataErro
        DoEvents6()
        glbNomeDatabase = ""     'owner do banco de dados
        glbConnect = glbDatabaseEmpresaODBC.Connect 'Nome da base de dados
        glbTituloConsulta = "Informação de Lançamento"
        glbNomeTabela = "ICESTRUTURALANCAMENTO"
        glbCampo = "[cdNivelEstruturaLancamento][dsLegendalTela]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdNivelEstruturaLancamento"
        glbSQL = "SELECT DISTINCT cdNivelEstruturaLancamento, dsLegendalTela FROM "
        glbSQL = glbSQL + "ICESTRUTURALANCAMENTO WHERE cdTipoIntegracao = " & Val(Me.mskcdtipointegracao.Text)

        supConsultaTabela("", Nothing)
        ' Focus returns to the level box before the selection is applied, so the TAB sent below
        ' leaves this box and fires its Leave handler.
        supVoltaCampo(mskNivelLancamento)
        If glbItemSelect <> "" Then
            mskNivelLancamento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Deletes the current level after confirmation. It refuses while ICEstruturalancamentoCodigo
    ''' or ICEstruturaLotacao still hold rows for the same type and level. These checks run before
    ''' the authorization test and before the transaction, so a refusal never opens one.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim Snapshot As DAORecordset
        If supConfirmaExclusao() Then
            On Error GoTo TrataErroExclusao
            glbSQL = "Select  * from ICEstruturalancamentoCodigo "
            glbSQL = glbSQL & " where cdTipoIntegracao = " & Val(Me.mskcdtipointegracao.Text)
            glbSQL = glbSQL & " and cdNivelEstruturaLancamento =" & Val(mskNivelLancamento.Text)

            ' Both dependency queries reuse the local Snapshot, each closed before the next query
            ' or the exit.
            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  tpSnapshot, _
                                  glbPlataforma, Snapshot) Then Exit Sub

            If Not Snapshot.EOF Then
                supSMsgBox("Este Campo está sendo Utilizado na função Código Contábil por Informação de Lançamento.", 48)
                Snapshot.Close()
                Exit Sub
            End If
            Snapshot.Close()
            glbSQL = "Select  * from ICEstruturaLotacao "
            glbSQL = glbSQL & " where cdTipoIntegracao = " & Val(Me.mskcdtipointegracao.Text)
            glbSQL = glbSQL & " and cdNivelEstruturaLancamento =" & Val(mskNivelLancamento.Text)
            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  tpSnapshot, _
                                  glbPlataforma, Snapshot) Then Exit Sub

            If Not Snapshot.EOF Then
                supSMsgBox("Este Campo está sendo Utilizado na função Estrutura Lotação Contábil.", 48)
                Snapshot.Close()
                Exit Sub
            End If
            Snapshot.Close()

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then Exit Sub

            ' The delete, the audit log and the commit run inside the single transaction opened
            ' here.
            supBeginTrans()

            glbSQL = "DELETE FROM ICESTRUTURALANCAMENTO WHERE "
            glbSQL = glbSQL & "cdTipoIntegracao = " & Val(mskcdtipointegracao.Text)
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)

            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  tpExecSQL, _
                                  glbPlataforma) Then Exit Sub


            ' The log entry records the type and level codes as they appear in the form.
            Call supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC Plano de Contas-Tipo Integração:" & mskcdtipointegracao.Text & ";Informação de Lançamento Estrutura:" & mskNivelLancamento.Text)

            supCommitTrans()

            ' Clears the form once the level is gone.
            Call supLimpaForm(Me)

            Exit Sub
TrataErroExclusao:
            ' supVerificaErro chooses the recovery: 1 retries the failing statement, 2 skips it
            ' and continues with the next, and any other value abandons the delete.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    Resume Next
                Case Else
                    Exit Sub
            End Select
            Call supLimpaForm(Me)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
    End Sub
    ''' <summary>
    ''' Prints the levels of the current integration type under a company header.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim linOpcao As String

        On Error GoTo TrataErro

        linOpcao = ""

        ' The report line is a 132-character buffer. supMontaLinha places values into it at fixed
        ' positions, and supImprimeLinha writes it out.
        linOpcao = Space(132)


        ' The header carries the company name from Empresa, the title, the reference month as
        ' mm/yyyy and the column heading. If the report cannot start, nothing is printed.
        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Estrutura da Conta Contábil @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@     Nível da Conta@>", Nothing) Then
            Exit Sub
        End If

        'Corpo
        glbSQL = "Select Distinct cdTipoIntegracao from ICESTRUTURALANCAMENTO"
        glbSQL = glbSQL & " where cdTipoIntegracao = " & Val(Me.mskcdtipointegracao.Text)

        ' A level above zero only decides whether the type block prints at all. The inner query
        ' still lists every level of the type.
        If Val(Me.mskNivelLancamento.Text) > 0 Then
            glbSQL = glbSQL & " and cdNivelEstruturaLancamento =" & Val(Me.mskNivelLancamento.Text)
        End If

        If Not supCreateRecordset(glbSQL, _
                             0, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             tpSnapshot, _
                             glbPlataforma, _
                             snpWork) Then Exit Sub

        ' DISTINCT over a single type code yields at most one row, so this loop prints one block:
        ' a type line, one line per level and a blank line. glbRelatorioCancelado stops it early.
        Do While Not snpWork.EOF
            If glbRelatorioCancelado Then Exit Do

            Call supMontaLinha(linOpcao, Me.mskcdtipointegracao.Text, 4, "D", 1)
            Call supMontaLinha(linOpcao, BuscaDescricao("ICTipo", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", ""), 27, "E", 6)
            Call supImprimeLinha(linOpcao, "")

            ' Levels are listed in cdNivelEstruturaLancamento order, each line carrying the level
            ' code and its dsLegendalTela.
            glbSQL = "Select * from ICESTRUTURALANCAMENTO"
            glbSQL = glbSQL & " where cdTipoIntegracao = " & Val(Me.mskcdtipointegracao.Text)

            glbSQL = glbSQL & " order by cdNivelEstruturaLancamento"
            If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpSnapshot, _
                              glbPlataforma) Then Exit Sub
            Do While Not glbSnapShot.EOF

                Call supMontaLinha(linOpcao, glbSnapShot("cdNivelEstruturaLancamento").Value, 10, "D", 28)
                Call supMontaLinha(linOpcao, glbSnapShot("dsLegendalTela").Value, 50, "E", 40)
                Call supImprimeLinha(linOpcao, "")
                glbSnapShot.MoveNext()

            Loop
            glbSnapShot.Close()
            Call supImprimeLinha(linOpcao, "")

            snpWork.MoveNext()

        Loop
        snpWork.Close()

        Call supFinalizaRelatorio(Nothing)


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Returns the form to its empty state. It clears the level fields, resets the limit masks,
    ''' unlocks the field group and the type and level boxes, disables Grava and Exclui, and blanks
    ''' the grid.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        If locLimpaTipoCadastro = -1 Then
            mskcdtipointegracao.Description = ""
        End If

        ReDim locTabelaCampo(0)
        mskNivelLancamento.Text = ""
        txtDescricao.Text = ""
        txtdsLabelTela.Text = ""
        txtdsLabelRelatorio.Text = ""
        cbotpCampo.ListIndex = -1
        mskvlTamanhoCampo.Text = ""
        cbovlDecimaisCampo.ListIndex = -1
        ' Both limit masks go back to 15 free positions, the same width the limit boxes assume
        ' when the size is empty.
        mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
        mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
        mskvlMinimo.Text = ""
        mskvlMaximo.Text = ""
        ' The type and level boxes are re-enabled so a new pair can be chosen.
        mskcdtipointegracao.Enabled = True
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        locCampoVariavelExiste = 0
        cbotpCampo.Enabled = True
        lblTipodeCampo.Enabled = True
        mskvlTamanhoCampo.Enabled = True
        cbovlDecimaisCampo.Enabled = True
        lblNumerodeDecimais.Enabled = True
        mskvlMinimo.Enabled = True
        mskvlMaximo.Enabled = True
        mskNivelLancamento.Enabled = True
        chkinCCusto.Value = CheckBoxConstants.vbUnchecked
        chkinGeralEvento.Value = CheckBoxConstants.vbUnchecked

        supVoltaCampo(mskcdtipointegracao)
        ' From here on, errors are skipped by Resume Next, so closing a recordset that was never
        ' opened does not stop the grid reset.
        On Error GoTo TrataErro
        snpVariavelCampo.Close()

        ' ReDim without Preserve blanks every grid row before the grid is redrawn with four rows.
        ReDim LoctpRegistro(4)
        Dim t As Short
        For t = 1 To trgtpRegistro.Columns
            trgtpRegistro.ColumnCellAttrs(t) = True
        Next t
        trgtpRegistro.Rows = 4
        trgtpRegistro.Refresh(0)

        Exit Sub
TrataErro:
        Resume Next
    End Sub
    ''' <summary>
    ''' Fills the combos in a fixed order that other handlers rely on. Type index 0 is Alfanumérico
    ''' and 1 is Numérico, and each decimals index equals its count (0 to 4), which lets
    ''' mskNivelLancamento_Leave set ListIndex straight from vlDecimaisCampo.
    ''' </summary>
    Private Sub Form_Load()


        On Error GoTo TrataErro

        Call ajustaPropriedadesPadrao(Me)

        locPrimeiraVez = True
        locLimpaTipoCadastro = True
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        cbotpCampo.AddItem("Alfanumérico", True)
        cbotpCampo.ItemData(cbotpCampo.NewIndex) = 0
        cbotpCampo.AddItem("Numérico", True)
        cbotpCampo.ItemData(cbotpCampo.NewIndex) = 1
        cbovlDecimaisCampo.AddItem("0", True)
        cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 0
        cbovlDecimaisCampo.AddItem("1", True)
        cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 1
        cbovlDecimaisCampo.AddItem("2", True)
        cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 2
        cbovlDecimaisCampo.AddItem("3", True)
        cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 3
        cbovlDecimaisCampo.AddItem("4", True)
        cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 4

        ' The Exclui button is hidden from the start.
        sbbButtonBar.ButtonVisible("Exclui") = False

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' On the first paint only, clears the form and fills the type box with the default integration
    ''' type and its description. Later paints do nothing.
    ''' </summary>
    Private Sub Form_Paint()

        On Error GoTo TrataErro

        If locPrimeiraVez = True Then

            ' Cleared before the work so that a repaint during it does not run the setup again.
            locPrimeiraVez = False
            Call supLimpaForm(Me)

            glbSQL = "SELECT *  FROM ICTIPO where inIntegracaoPadrao = -1"

            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  tpSnapshot, _
                                  glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With no default type, the box stays empty and the type lookup button later shows its
            ' warning.
            If Not glbSnapShot.EOF Then
                locCdTipoIntegracaoPadrao = glbSnapShot("cdTipoIntegracao").Value
                Me.mskcdtipointegracao.Text = glbSnapShot("cdTipoIntegracao").Value
                Me.mskcdtipointegracao.Description = glbSnapShot("dsTipoIntegracao").Value
            End If

            glbSnapShot.Close()
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Closes the level recordset. On Error Resume Next covers the case where no level was ever
    ''' loaded.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        snpVariavelCampo.Close()

    End Sub
    ''' <summary>
    ''' Proposes the next level number for a type: the highest existing level + 1, capped at 999. It
    ''' returns 1 when the type has no levels, the maximum is Null or not positive, or the query
    ''' fails. For example, max 41 gives 42 and max 999 stays 999.
    ''' </summary>
    Private Function funProcuraProximaSequencia(pcdTipoCadastro As Short) As Short

        Dim snpProximoCampo As DAORecordset

        funProcuraProximaSequencia = 1


        glbSQL = "SELECT max(cdNivelEstruturaLancamento) as nrSequenciaMaxima FROM ICEstruturaLancamento"
        glbSQL = glbSQL & " where cdTipoIntegracao = " & pcdTipoCadastro

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapshot, glbPlataforma, snpProximoCampo) Then Exit Function

        If Not snpProximoCampo.EOF Then

            ' A Null maximum, which occurs when the type has no rows, counts as 0 and keeps the
            ' default of 1.
            If If(snpProximoCampo("nrSequenciaMaxima").Value = VB6VariantMethods.Null6, 0, snpProximoCampo("nrSequenciaMaxima").Value) > 0 Then

                If snpProximoCampo("nrSequenciaMaxima").Value + 1 > 999 Then
                    funProcuraProximaSequencia = 999
                Else
                    funProcuraProximaSequencia = snpProximoCampo("nrSequenciaMaxima").Value + 1
                End If

            End If

        End If

        snpProximoCampo.Close()

    End Function
    ''' <summary>
    ''' Validates the typed integration code against ICTipo. When the code exists, it shows the
    ''' description and locks the box, so the type cannot change while a level is edited.
    ''' </summary>
    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        On Error GoTo TrataErro

        If Not supValidaCampo(mskcdtipointegracao) Then Exit Sub
        ' Cleared before the fill check so an emptied box also loses the old description.
        mskcdtipointegracao.Description = ""
        If Not supCampoPreenchido(mskcdtipointegracao) Then Exit Sub

        ' Val normalises the text before the lookup, so "03" is looked up as "3".
        mskcdtipointegracao.Description = BuscaDescricao("ICTipo", CStr(Val(CStr(Me.mskcdtipointegracao.Text))), "cdTipoIntegracao", "dsTipoIntegracao", "")

        If mskcdtipointegracao.Description = "" Then
            supSMsgBox("Integração Contábil não cadastrada.", 48)
            ' An unknown code is erased and focus returns to the box.
            mskcdtipointegracao.Text = ""
            supVoltaCampo(mskcdtipointegracao)
            Exit Sub
        End If

        Me.mskcdtipointegracao.Enabled = False

        ' Exclui is switched off whenever type 1 is chosen.
        If mskcdtipointegracao.Text = "1" Then
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Loads an existing level of the chosen type into the form. It locks the level box, enables
    ''' Grava as permitted, sets the cost-center box and fills the grid.
    ''' </summary>
    Private Sub mskNivelLancamento_Leave() Handles mskNivelLancamento.Leave


        On Error GoTo TrataErro

        If Not supValidaCampo(mskNivelLancamento) Then Exit Sub

        ' Normalises the level text, so "007" becomes "7", before it goes into the SQL and the
        ' nrNivelCCusto comparison.
        mskNivelLancamento.Text = Val(mskNivelLancamento.Text)

        If Not supCampoPreenchido(mskNivelLancamento) Then Exit Sub


        ' Reset before the query so a failed lookup does not keep values from the previous level.
        locRegistroExiste = False
        LocvlTamanhoCampo = 0


        glbSQL = "Select * from ICEstruturaLancamento where cdTipoIntegracao = "
        glbSQL = glbSQL & Val(Me.mskcdtipointegracao.Text)
        glbSQL = glbSQL & " and cdNivelEstruturaLancamento = " & mskNivelLancamento.Text

        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpSnapshot, _
                              glbPlataforma, snpVariavelCampo) Then Exit Sub

        ' Only existing levels can be opened. An unknown level shows a warning and returns focus,
        ' leaving the level box enabled.
        If Not snpVariavelCampo.EOF Then
            locRegistroExiste = True

            txtDescricao.Text = snpVariavelCampo("dsNivelEstruturaLancamento").Value
            txtdsLabelTela.Text = snpVariavelCampo("dsLegendalTela").Value
            txtdsLabelRelatorio.Text = snpVariavelCampo("dsLegendaRelatorio").Value

            ' A tpCampo of "A" maps to Alfanumérico (index 0) and "N" to Numérico (index 1). Any
            ' other code leaves the combo unselected.
            Select Case snpVariavelCampo("tpCampo").Value
                Case "A"
                    cbotpCampo.ListIndex = 0
                Case "N"
                    cbotpCampo.ListIndex = 1
                Case Else
                    cbotpCampo.ListIndex = -1
            End Select

            mskvlTamanhoCampo.Text = snpVariavelCampo("vlTamanhoCampo").Value
            ' Keeps the stored size apart from the editable text.
            LocvlTamanhoCampo = snpVariavelCampo("vlTamanhoCampo").Value
            ' This works because Form_Load gives each decimals item an index equal to its count.
            cbovlDecimaisCampo.ListIndex = snpVariavelCampo("vlDecimaisCampo").Value
            mskvlMinimo.Text = snpVariavelCampo("vlMinimo").Value
            mskvlMaximo.Text = snpVariavelCampo("vlMaximo").Value

            ' inGeralEvento is read as a Boolean, and any non-zero value checks the box.
            If snpVariavelCampo("inGeralEvento").Value Then
                chkinGeralEvento.Value = CheckBoxConstants.vbChecked
            Else
                chkinGeralEvento.Value = CheckBoxConstants.vbUnchecked
            End If


            ' A loaded level has its type, size, decimals and limits locked.
            Call subProtegeCampos(cbotpCampo.ListIndex)

        Else
            supSMsgBox("Informação de Lançamento não cadastrado.", 48)
            supVoltaCampo(mskNivelLancamento)
            Exit Sub
        End If
        mskNivelLancamento.Enabled = False
        ' Grava becomes available only as far as supPermiteGravacao allows.
        Me.sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, True, True)

        chkinCCusto.Value = CheckBoxConstants.vbUnchecked
        ' The cost-center box is checked when this level equals the type's nrNivelCCusto, compared
        ' as text. For example, level 3 matches a stored 3.
        If BuscaDescricao("ICTIPO", mskcdtipointegracao.Text, "cdTipoIntegracao", "nrNivelCCusto", "") = mskNivelLancamento.Text Then
            chkinCCusto.Value = CheckBoxConstants.vbChecked
        End If

        ' The grid is filled last, once both type and level are known.
        Call atualizaGrid()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Private Sub mskvlMaximo_Enter() Handles mskvlMaximo.Enter


        On Error GoTo TrataErro

        ' An empty size defaults to 15 when a limit box is entered, so the size is never blank
        ' while limits are typed.
        mskvlTamanhoCampo.Text = If(mskvlTamanhoCampo.Text = "", 15, mskvlTamanhoCampo.Text)


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub mskvlMaximo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMaximo.KeyDown


        On Error GoTo TrataErro

        supVerificaTeclasEspeciais(mskvlMaximo, KeyCode)


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub mskvlMaximo_Leave() Handles mskvlMaximo.Leave


        On Error GoTo TrataErro

        If Not supValidaCampo(mskvlMaximo) Then Exit Sub

        ' A non-numeric maximum, including an empty box, is replaced by "0".
        If Not IsNumeric6(Me.mskvlMaximo.Text) Then
            Me.mskvlMaximo.Text = "0"
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub mskvlMinimo_Enter() Handles mskvlMinimo.Enter


        On Error GoTo TrataErro

        mskvlTamanhoCampo.Text = If(mskvlTamanhoCampo.Text = "", 15, mskvlTamanhoCampo.Text)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub mskvlMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMinimo.KeyDown


        On Error GoTo TrataErro

        supVerificaTeclasEspeciais(mskvlMinimo, KeyCode)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub mskvlMinimo_Leave() Handles mskvlMinimo.Leave


        On Error GoTo TrataErro

        If Not supValidaCampo(mskvlMinimo) Then Exit Sub


        ' Same rule as the maximum: any non-numeric minimum becomes "0".
        If Not IsNumeric6(Me.mskvlMinimo.Text) Then
            Me.mskvlMinimo.Text = "0"
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Captures the size so the Leave handler rebuilds the masks only when it changed.
    ''' </summary>
    Private Sub mskvlTamanhoCampo_Enter() Handles mskvlTamanhoCampo.Enter

        On Error GoTo TrataErro

        locTamanhoAnterior = mskvlTamanhoCampo.Text

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Checks the size against the chosen type: at most 25 for Alfanumérico and at most 15 for
    ''' Numérico, where it must also exceed decimals + 1. With no type selected, no limit applies.
    ''' Unlike cbotpCampo_Leave, this handler does not lock the field group.
    ''' </summary>
    Private Sub mskvlTamanhoCampo_Leave() Handles mskvlTamanhoCampo.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(mskvlTamanhoCampo) Then Exit Sub
        If Not supCampoPreenchido(mskvlTamanhoCampo) Then Exit Sub

        ' ListIndex 0 is Alfanumérico, which needs no decimals or limit handling.
        If cbotpCampo.ListIndex = 0 Then

            If Val(mskvlTamanhoCampo.Text) > 25 Then
                supSMsgBox("Para campo alfanumérico o tamanho máximo permitido é 25.", 48)
                supVoltaCampo(mskvlTamanhoCampo)
                Exit Sub
            End If
        Else
            If cbotpCampo.ListIndex = 1 Then

                If Val(mskvlTamanhoCampo.Text) > 15 Then
                    supSMsgBox("Para campo numérico o tamanho máximo permitido é 15.", 48)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Exit Sub
                Else
                    If CShort(cbovlDecimaisCampo.Text) > 0 AndAlso CShort(mskvlTamanhoCampo.Text) <= CShort(cbovlDecimaisCampo.Text) + 1 Then
                        supSMsgBox("Tamanho do campo deve ser maior que o número de decimais + 1 (referente a vírgula).", 48)
                        supVoltaCampo(mskvlTamanhoCampo)
                        Exit Sub
                    End If
                    ' Same mask rebuild as the other handlers. For example, size 15 with 4
                    ' decimals gives Tag "N 10,4" and maximum "9999999999,9999".
                    If mskvlTamanhoCampo.Text <> locTamanhoAnterior Then
                        If CShort(cbovlDecimaisCampo.Text) > 0 Then
                            mskvlMinimo.Tag = "N " & CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                            mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMinimo.Text = "0"

                            mskvlMaximo.Tag = "N " & CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1) & "," & CShort(cbovlDecimaisCampo.Text)
                            mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMaximo.Text = String6(CDbl(mskvlTamanhoCampo.Text) - (1 + CShort(cbovlDecimaisCampo.Text)), "9") + "," + String6(CShort(cbovlDecimaisCampo.Text), "9")
                        Else
                            mskvlMinimo.Tag = ""
                            mskvlMinimo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMinimo.Text = "0"

                            mskvlMaximo.Tag = ""
                            mskvlMaximo.Mask = String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMaximo.Text = String6(CInt(mskvlTamanhoCampo.Text), "9")

                        End If

                    End If
                End If
            End If
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Reports whether a column exists in a table by joining the syscolumns and sysobjects
    ''' catalogs. It returns True (-1) when a matching row is found, and 0 when none is found or the
    ''' query fails. Both names are wrapped in double quotes after passing through supDuplicaAspas.
    ''' </summary>
    Private Function ProcuraCampoTabela(PnmTabela As String, pnmCampo As String) As Short
        ProcuraCampoTabela = 0
        On Error Resume Next

        glbSQL = "SELECT syscolumns.name as name "
        glbSQL = glbSQL & " FROM syscolumns, sysobjects"
        glbSQL = glbSQL & " WHERE sysobjects.name = " & Chr(34) & supDuplicaAspas(PnmTabela) & Chr(34)
        glbSQL = glbSQL & " AND syscolumns.name = " & Chr(34) & supDuplicaAspas(pnmCampo) & Chr(34)
        glbSQL = glbSQL & " AND syscolumns.id = sysobjects.id"


        If Not supCreateRecordset(glbSQL, _
        128, _
        glbDataBaseEmpresa, _
        glbDatabaseEmpresaODBC, _
        tpSnapshot, _
        glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraCampoTabela = True
        End If
        glbSnapShot.Close()

    End Function
    ''' <summary>
    ''' Disables the type, size, decimals and limit controls with their labels. Limpa is where they
    ''' are enabled again.
    ''' </summary>
    Private Sub subProtegeCampos(ptpCampo As Short)
        cbotpCampo.Enabled = False
        lblTipodeCampo.Enabled = False
        mskvlTamanhoCampo.Enabled = False
        cbovlDecimaisCampo.Enabled = False
        lblNumerodeDecimais.Enabled = False
        mskvlMinimo.Enabled = False
        mskvlMaximo.Enabled = False
    End Sub
    ''' <summary>
    ''' Toggles the content row (row 4) of the clicked column between Sim and Não. This is allowed
    ''' only where the situation row starts with NO; any other content value is left unchanged.
    ''' </summary>
    Private Sub trgtpRegistro_DblClick() Handles trgtpRegistro.DblClick

        On Error GoTo TrataErro

        Dim col As Integer
        col = trgtpRegistro.ColumnIndex
        Select Case col
            Case 1
                ' A blank situation, or one not starting with NO, blocks the edit. For example,
                ' with row 3 starting NO and row 4 holding Sim, a double-click sets Não.
                If Mid(LoctpRegistro(3).campo1, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo1) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo1
                    Case "Sim"
                        LoctpRegistro(4).campo1 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo1 = "Sim"
                End Select
            Case 2
                If Mid(LoctpRegistro(3).campo2, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo2) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo2
                    Case "Sim"
                        LoctpRegistro(4).campo2 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo2 = "Sim"
                End Select
            Case 3
                If Mid(LoctpRegistro(3).campo3, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo3) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo3
                    Case "Sim"
                        LoctpRegistro(4).campo3 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo3 = "Sim"
                End Select
            Case 4
                If Mid(LoctpRegistro(3).campo4, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo4) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo4
                    Case "Sim"
                        LoctpRegistro(4).campo4 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo4 = "Sim"
                End Select
            Case 5
                If Mid(LoctpRegistro(3).campo5, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo5) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo5
                    Case "Sim"
                        LoctpRegistro(4).campo5 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo5 = "Sim"
                End Select
            Case 6
                If Mid(LoctpRegistro(3).campo6, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo6) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo6
                    Case "Sim"
                        LoctpRegistro(4).campo6 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo6 = "Sim"
                End Select
            Case 7
                If Mid(LoctpRegistro(3).campo7, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo7) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo7
                    Case "Sim"
                        LoctpRegistro(4).campo7 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo7 = "Sim"
                End Select
            Case 8
                If Mid(LoctpRegistro(3).campo8, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo8) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo8
                    Case "Sim"
                        LoctpRegistro(4).campo8 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo8 = "Sim"
                End Select
            Case 9
                If Mid(LoctpRegistro(3).campo9, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo9) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo9
                    Case "Sim"
                        LoctpRegistro(4).campo9 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo9 = "Sim"
                End Select
            Case 10
                If Mid(LoctpRegistro(3).campo10, 1, 2) <> "NO" Or Trim(LoctpRegistro(3).campo10) = "" Then
                    supSMsgBox("Alteração não permitida.", 48)
                    Exit Sub
                End If
                Select Case LoctpRegistro(4).campo10
                    Case "Sim"
                        LoctpRegistro(4).campo10 = "Não"
                    Case "Não"
                        LoctpRegistro(4).campo10 = "Sim"
                End Select
        End Select
        ' Redraws the grid so the toggled value shows.
        trgtpRegistro.Refresh(0)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Supplies each cell on demand from LoctpRegistro: the grid row indexes the array, and the
    ''' column selects campo1 to campo9.
    ''' </summary>
    Private Sub trgtpRegistro_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgtpRegistro.Fetch

        On Error GoTo TrataErro

        Select Case col
            Case 1
                Value = LoctpRegistro(Row).campo1
            Case 2
                Value = LoctpRegistro(Row).campo2
            Case 3
                Value = LoctpRegistro(Row).campo3
            Case 4
                Value = LoctpRegistro(Row).campo4
            Case 5
                Value = LoctpRegistro(Row).campo5
            Case 6
                Value = LoctpRegistro(Row).campo6
            Case 7
                Value = LoctpRegistro(Row).campo7
            Case 8
                Value = LoctpRegistro(Row).campo8
            Case 9
                Value = LoctpRegistro(Row).campo9
        End Select

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub trgtpRegistro_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgtpRegistro.FetchAttributes


        On Error GoTo TrataErro

        trgtpRegistro.ReferenceRow = Row

        ' Rows up to 3 (codes, labels and situation) get fixed foreground and background colours.
        ' This sets them apart from row 4, the only row a double-click changes.
        If Row <= 3 Then
            FgColor = &H80000017
            BgColor = &H80000000
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub txtdsLabelRelatorio_Leave() Handles txtdsLabelRelatorio.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(txtdsLabelRelatorio) Then Exit Sub

        supCampoPreenchido(txtdsLabelRelatorio)


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Copies the screen label into the report label when the report label is empty or only blanks,
    ''' so one entry fills both.
    ''' </summary>
    Private Sub txtdsLabelTela_Leave() Handles txtdsLabelTela.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(txtdsLabelTela) Then Exit Sub
        If Not supCampoPreenchido(txtdsLabelTela) Then Exit Sub

        ' The If turns a blank or whitespace-only report label into a single space, so one
        ' comparison covers both cases.
        If (If(Trim(txtdsLabelRelatorio.Text) = "", " ", txtdsLabelRelatorio.Text)) = " " Then
            txtdsLabelRelatorio.Text = txtdsLabelTela.Text
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)


    End Sub
End Class
