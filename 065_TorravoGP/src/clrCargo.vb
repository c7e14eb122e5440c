' Backs the cargo maintenance screen. On initialization it picks a TCE trigger class from the
' company's UF acronym and prepares a parameter container holding a CdCargo field.
' BuscaFuncionarioFuncao uses the cargo code typed in mskCdCargo to check whether a function code
' is still referenced by employee, history, movement or attribution rows. CarregaCargoFuncionario
' and CarregaFuncao rebuild the class-level arrays locArrayCargoFuncionario and locArrayFuncao
' from the company database. The Leave handlers enforce required selections on the combo boxes and
' restrict some eSocial provision types by the company's legal nature code.
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Model.Abstracao
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCargo
    Inherits SULibrary.SUControlador

    Private SnpCargo As VBLibrary.DAORecordset
    Private lochabilitaexclui As Short
    Private locInstalado As Short
    Private locCargoPromocao As Short
    Private locOperacaoLog As Short
    Private locFuncoes() As typQualquer
    Private locFuncoesAnt() As typQualquer
    ''' <summary>
    ''' Filled by CarregaCargoFuncionario. ReDim(0) leaves slot 0 empty, and each entry is the cargo
    ''' or function code joined with the salary structure and group codes.
    ''' </summary>
    Private locArrayCargoFuncionario() As Object
    ''' <summary>
    ''' Filled by CarregaFuncao. Slot 0 stays empty, and slots for blank codes stay Nothing because
    ''' the array grows before the blank test.
    ''' </summary>
    Private locArrayFuncao() As Object
    Private locUtilizaAtoLegal As Short
    Private locCdCargo As Short
    Private locGuardaDtDesativacao As String
    Private glfclseSocialValida_lazy As clseSocialValida
    Private locParametrosTCE_lazy As SULibrary.clsContainer

    Public WithEvents mskCdCargo As SUControls.ISUMask
    Public WithEvents cboAcumulacaoCargo As SUControls.ISUComboBox
    Public WithEvents cboCargoDedicacaoExclusiva As SUControls.ISUComboBox
    Public WithEvents cboTpProvimento As SUControls.ISUComboBox

    ''' <summary>
    ''' The first Get creates a clseSocialValida. Setting Nothing makes the next Get build a fresh
    ''' instance.
    ''' </summary>
    Private Property glfclseSocialValida As clseSocialValida
        Get
            If glfclseSocialValida_lazy Is Nothing Then
                glfclseSocialValida_lazy = New clseSocialValida()
            End If
            Return glfclseSocialValida_lazy
        End Get
        Set(value As clseSocialValida)
            glfclseSocialValida_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Form_Initialize reads this property, so its first read creates the container just before
    ''' Insert and AddField run on it.
    ''' </summary>
    Private Property locParametrosTCE As SULibrary.clsContainer
        Get
            If locParametrosTCE_lazy Is Nothing Then
                locParametrosTCE_lazy = New SULibrary.clsContainer()
            End If
            Return locParametrosTCE_lazy
        End Get
        Set(value As SULibrary.clsContainer)
            locParametrosTCE_lazy = value
        End Set
    End Property

    ' *************************************************************************
    ' Descrição:    Sub para conectar o FactoryTrigger da classe para tratamento da regra principal
    Private locFactoryTriggerTCE As ITriggerTCE

    ''' <summary>
    ''' Chooses the trigger from the company's UF acronym. For example, "MG" gives
    ''' clsTriggerTCEMGCargo and "SC" gives clsTriggerFENRETECCargo. Any other value, an empty one
    ''' included, gets the generic TriggerTCE. If RetornaSiglaUFEmpresa throws, the field keeps its
    ''' previous value.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        Dim lNatJur As String = ""

        Try

            lNatJur = modGPLIB.RetornaSiglaUFEmpresa()

            Select Case lNatJur
                Case Is = "PR"
                    locFactoryTriggerTCE = New clsTriggerTCEPRCargo
                Case Is = "SP"
                    locFactoryTriggerTCE = New clsTriggerTCESPCargo
                Case Is = "RO"
                    locFactoryTriggerTCE = New clsTriggerTCEROCargo
                Case Is = "MG"
                    locFactoryTriggerTCE = New clsTriggerTCEMGCargo
                Case Is = "ES"
                    locFactoryTriggerTCE = New clsTriggerTCEESCargo
                Case Is = "SC"
                    locFactoryTriggerTCE = New clsTriggerFENRETECCargo
                Case Else
                    locFactoryTriggerTCE = New TriggerTCE
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private locContainerCargoFuncao As SULibrary.clsContainer

    ''' <summary>
    ''' Needs to run before locFactoryTriggerTCE or the CdCargo parameter is used. The steps are:
    ''' build the trigger, add a row to the TCE parameter container, declare CdCargo there as an
    ''' integer field, and create a new cargo-function container.
    ''' </summary>
    Protected Sub Form_Initialize()
        Try

            FactoryTriggerTCE_Initialize()

            locParametrosTCE.Insert()
            locParametrosTCE.AddField("CdCargo", SULibrary.enuContainerDataType.GPInteger)

            '    'Instancia representaçãos - Classe-Pai 
            locContainerCargoFuncao = New SULibrary.clsContainer
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private locMontaRegistroCargo As Boolean

    ''' <summary>
    ''' Returns -1 (True) as soon as any table ties PFuncao to the cargo code in mskCdCargo. The
    ''' tables are checked in this order: Funcionario, HistoricoSalarial, HistoricoCargo,
    ''' MovimentoFuncao, CargoAtribuicoes. It returns 0 when none matches, or when a recordset
    ''' cannot be created before a match is found.
    ''' </summary>
    Private Function BuscaFuncionarioFuncao(ByVal PFuncao) As Short

        On Error GoTo TrataErro

        Dim snpFuncao As VBLibrary.DAORecordset

        BuscaFuncionarioFuncao = 0 'False

        ' PFuncao goes into the SQL as a double-quoted literal after supDuplicaAspas. The cargo
        ' code goes in as a number from Val, so "12A" becomes 12 and an empty mask becomes 0.
        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "                         FROM Funcionario " & vbNewLine & _
                                  "                        WHERE cdFuncaoCargo = """ & supDuplicaAspas(PFuncao) & """ " & vbNewLine & _
                                  "                          AND cdCargo       = " & Val(mskCdCargo.Text).ToString(), _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snpFuncao) Then Exit Function

        ' Each later table is queried only when the previous query came back empty. The recordset
        ' is closed only on the branch that found a row.
        If Not snpFuncao.EOF Then
            BuscaFuncionarioFuncao = -1 'True

            snpFuncao.Close()
        Else

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "                     FROM HistoricoSalarial " & vbNewLine & _
                                      "                    WHERE cdFuncaoCargo = """ & supDuplicaAspas(PFuncao) & """ " & vbNewLine & _
                                      "                      AND cdCargo       = " & Val(mskCdCargo.Text).ToString(), _
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snpFuncao) Then Exit Function

            If Not snpFuncao.EOF Then
                BuscaFuncionarioFuncao = -1 'True

                snpFuncao.Close()
            Else

                If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                          "                     FROM HistoricoCargo " & vbNewLine & _
                                          "                    WHERE cdFuncaoCargo = """ & supDuplicaAspas(PFuncao) & """ " & vbNewLine & _
                                          "                      AND cdCargo       = " & Val(mskCdCargo.Text).ToString(), _
                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snpFuncao) Then Exit Function

                If Not snpFuncao.EOF Then
                    BuscaFuncionarioFuncao = -1 'True

                    snpFuncao.Close()
                Else
                    ' In MovimentoFuncao the cargo code is compared with the cdFuncao column, not
                    ' cdCargo.
                    If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                              "                     FROM MovimentoFuncao " & vbNewLine & _
                                              "                    WHERE cdFuncaoCargo = """ & supDuplicaAspas(PFuncao) & """ " & vbNewLine & _
                                              "                      AND cdFuncao      = " & Val(mskCdCargo.Text).ToString(), _
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snpFuncao) Then Exit Function

                    If Not snpFuncao.EOF Then
                        BuscaFuncionarioFuncao = -1 'True

                        snpFuncao.Close()
                    Else

                        ' Last check. If CargoAtribuicoes also returns nothing, the result stays
                        ' 0.
                        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                                  "                     FROM CargoAtribuicoes " & vbNewLine & _
                                                  "                    WHERE CargoAtribuicoes.cdCargo  = " & Val(mskCdCargo.Text).ToString() & " " & vbNewLine & _
                                                  "                      AND CargoAtribuicoes.cdFuncao = """ & supDuplicaAspas(PFuncao) & """", _
                                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snpFuncao) Then Exit Function

                        If Not snpFuncao.EOF Then
                            BuscaFuncionarioFuncao = -1 'True

                            snpFuncao.Close()
                        End If

                    End If

                End If

            End If

        End If


        Exit Function

' Errors go to supTrataErro, and the function returns whatever result had been set before the
' error.
TrataErro:
        supTrataErro(Err, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds locArrayCargoFuncionario. It first adds the distinct cargo, structure and group
    ''' combinations of employees in pCargo, then adds every MovimentoFuncao row whose cdFuncao
    ''' equals pCargo. For example, cargo 12, structure 3 and group 7 produce "1237".
    ''' </summary>
    Private Sub CarregaCargoFuncionario(ByVal pCargo)

        On Error GoTo TrataErro

        Dim snp As VBLibrary.DAORecordset

        ' Discards the entries from any earlier call. Entries start at index 1.
        ReDim locArrayCargoFuncionario(0)

        If Not supCreateRecordset("SELECT DISTINCT cdCargo, cdGrupoFaixaSalarial, cdEstruturaSalarial " & vbNewLine & _
                                  "                         FROM funcionario  " & vbNewLine & _
                                  "                        WHERE cdCargo = " & Val(pCargo), 0, _
                                                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snp) Then Exit Sub

        Do While Not snp.EOF
            ' Grows the array by one slot per row. UBound6 returns the current upper bound, so the
            ' new value lands in the slot just added.
            ReDim Preserve locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1) + 1)
            locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1)) = (snp!cdCargo.Value & snp!cdEstruturaSalarial.Value) & snp!cdGrupoFaixaSalarial.Value

            snp.MoveNext()
        Loop

        snp.Close()

        ' MovimentoFuncao entries are appended after the employee entries. If this query cannot be
        ' opened, the array keeps only the first part.
        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "                     FROM MovimentoFuncao " & vbNewLine & _
                                  "                    WHERE cdFuncao = " & Val(pCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snp) Then Exit Sub

        Do While Not snp.EOF
            ReDim Preserve locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1) + 1)
            locArrayCargoFuncionario(VB6ArrayMethods.UBound6(locArrayCargoFuncionario, 1)) = (snp!cdFuncao.Value & snp!cdEstruturaSalarial.Value) & snp!cdGrupoFaixaSalarial.Value

            snp.MoveNext()
        Loop

        snp.Close()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds locArrayFuncao with the function codes used across four tables. UNION returns each
    ''' code once even when several tables use it.
    ''' </summary>
    Private Sub CarregaFuncao()

        On Error GoTo TrataErro

        Dim snp As VBLibrary.DAORecordset

        ReDim locArrayFuncao(0)

        If Not supCreateRecordset("SELECT DISTINCT cdFuncaoCargo AS funcao " & vbNewLine & _
                          "                         FROM funcionario " & vbNewLine & _
                          "                        UNION " & vbNewLine & _
                          "                       SELECT DISTINCT cdFuncaoCargo AS funcao " & vbNewLine & _
                          "                         FROM HistoricoSalarial " & vbNewLine & _
                          "                        UNION " & vbNewLine & _
                          "                       SELECT DISTINCT cdFuncaoCargo AS funcao" & vbNewLine & _
                          "                         FROM HistoricoCargo" & vbNewLine & _
                          "                        UNION " & vbNewLine & _
                          "                       SELECT DISTINCT cdFuncaoCargo AS funcao " & vbNewLine & _
                          "                         FROM MovimentoFuncao", 0, _
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetClienteConfigurado, glbPlataforma, snp) Then Exit Sub


        Do While Not snp.EOF
            ReDim Preserve locArrayFuncao(VB6ArrayMethods.UBound6(locArrayFuncao, 1) + 1)
            ' Only non-blank codes are stored. The slot was already added, so a blank code leaves
            ' an empty entry.
            If Trim(CStr(snp!funcao.Value)) <> "" Then
                locArrayFuncao(VB6ArrayMethods.UBound6(locArrayFuncao, 1)) = snp!funcao.Value
            End If
            snp.MoveNext()
        Loop

        snp.Close()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Turns F2 into an F4 keystroke, which on a standard combo box opens its list.
    ''' </summary>
    Private Sub cboTipoCargo_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)

        Try

            If KeyCode = Keys.F2 Then
                modRotinas.SendKeys("{F4}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' When supValidaCampo returns False the check is skipped. Otherwise leaving with no selection
    ''' (ListIndex -1) shows "Campo obrigatório" and sends focus back through supVoltaCampo.
    ''' </summary>
    Public Sub cboAcumulacaoCargo_Leave()

        Try

            If Not supValidaCampo(cboAcumulacaoCargo) Then Exit Sub

            If cboAcumulacaoCargo.ListIndex = -1 Then
                supSMsgBox("Campo obrigatório", MsgBoxStyle.Exclamation)
                supVoltaCampo(cboAcumulacaoCargo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same required-selection rule as cboAcumulacaoCargo_Leave.
    ''' </summary>
    Public Sub cboCargoDedicacaoExclusiva_Leave()

        Try

            If Not supValidaCampo(cboCargoDedicacaoExclusiva) Then Exit Sub

            If cboCargoDedicacaoExclusiva.ListIndex = -1 Then
                supSMsgBox("Campo obrigatório", MsgBoxStyle.Exclamation)
                supVoltaCampo(cboCargoDedicacaoExclusiva)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Translates the selected item into its eSocial CD_ITEM. For items 3, 5, 6, 7, 8 and 9 it
    ''' requires the company's CdNaturezaJuridica to be one of the listed codes, and any other item
    ''' passes.
    ''' </summary>
    Public Sub cboTpProvimento_Leave()

        Dim snp As VBLibrary.DAORecordset
        Dim lCdTipoProvimento As Integer
        ' The whole string, parentheses included, is spliced as-is after IN in the EMPRESA query.
        Dim lNaturezasJuridicasPermitidas As String = "('1015', '1023', '1031', '1040', '1058', '1066', '1074', '1082', '1104', '1112', '1120', '1139', '1147', '1155', '1163', '1171', '1180', '1198', '1210', '1228', '1236', '1244', '1252', '1260', '1279', '1287', '1295', '1309', '1317', '1325', '1333', '1341');"

        Try

            If Not supValidaCampo(cboTpProvimento) Then Exit Sub

            ' An empty combo is left without checks, and no lookup runs.
            If Not supCampoPreenchido(cboTpProvimento) Then Exit Sub

            ' ItemData holds the eSocial_CampoItem ID. This lookup uses glbDataBaseODBC, while the
            ' company check below uses glbDatabaseEmpresaODBC.
            funConsultaSQLEx($"select CD_ITEM from eSocial_CampoItem WHERE ID = {supStr(cboTpProvimento.ItemData(cboTpProvimento.ListIndex))}", PERFIL.INFORMACOES_VINCULO, glbDataBaseODBC, snp)
            lCdTipoProvimento = snp!CD_ITEM.Value

            ' For example, CD_ITEM 5 with no matching EMPRESA row shows the message and returns
            ' focus. CD_ITEM 2 goes straight to closing the recordset.
            Select Case lCdTipoProvimento
                Case 3, 5, 6, 7, 8, 9
                    funConsultaSQLEx($"SELECT 1 FROM EMPRESA WHERE CdNaturezaJuridica IN {lNaturezasJuridicasPermitidas}", PERFIL.INFORMACOES_VINCULO, glbDatabaseEmpresaODBC, snp)
                    ' EOF means no EMPRESA row has any listed nature code. The handler exits
                    ' before snp.Close in that case.
                    If snp.EOF Then
                        supSMsgBox("O Tipo de Provimento 3, 5, 6, 7, 8 e 9 somente são permitidos se a Natureza Jurídica do Declarante pertencer ao Grupo 1 - Administração Pública.", MsgBoxStyle.Exclamation)
                        supVoltaCampo(cboTpProvimento)
                        Exit Sub
                    End If
            End Select

            snp.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
