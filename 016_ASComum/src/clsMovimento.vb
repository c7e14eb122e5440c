' Reads and updates requested, supplied and outstanding quantities of one material in one
' warehouse from MOVIMENTO, limited to operation codes 1 and 2 and keyed by document number. All
' three queries load into the one shared container glfDados, so each call replaces what the
' previous query left there. The properties hold a snapshot of the row being edited.
' AlteraQuantidadeRequisitadaMaterialPorRequisicao first checks that the snapshot's requested
' quantity still matches the database. It then rewrites the requested quantity and writes an audit
' entry.
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clsMovimento

    '-----------------------------------------------------
    'PROPRIEDADES
    '-----------------------------------------------------
    Private glfDados As clsContainer

    ''' <summary>
    ''' Requested quantity as the caller last read it; compared with the current database sum to
    ''' detect a concurrent change, and logged as the previous value.
    ''' </summary>
    Private glfqtdeRequisitada As Decimal
    ''' <summary>
    ''' Quantity added to the supplied total already in the database when the requested quantity is
    ''' rewritten.
    ''' </summary>
    Private glfqtdeFornecida As Decimal
    Private glfcdAlmoxarifado As Short
    Private glfcdMaterial As Integer
    ''' <summary>
    ''' Used as the nrDocumento filter by the private supplied-quantity query, the update and the
    ''' audit text.
    ''' </summary>
    Private glfnrRequisicao As String
    Private glfdsMaterial As String

    Public Property dsMaterial() As String
        Get
            Return glfdsMaterial
        End Get
        Set(ByVal Value As String)
            glfdsMaterial = Value
        End Set
    End Property

    Public Property nrRequisicao() As String
        Get
            Return glfnrRequisicao
        End Get
        Set(ByVal Value As String)
            glfnrRequisicao = Value
        End Set
    End Property

    Public Property cdMaterial() As Integer
        Get
            Return glfcdMaterial
        End Get
        Set(ByVal Value As Integer)
            glfcdMaterial = Value
        End Set
    End Property

    Public Property cdAlmoxarifado() As Short
        Get
            Return glfcdAlmoxarifado
        End Get
        Set(ByVal Value As Short)
            glfcdAlmoxarifado = Value
        End Set
    End Property

    Public Property qtdeFornecida() As Decimal
        Get
            Return glfqtdeFornecida
        End Get
        Set(ByVal Value As Decimal)
            glfqtdeFornecida = Value
        End Set
    End Property

    Public Property qtdeRequisitada() As Decimal
        Get
            Return glfqtdeRequisitada
        End Get
        Set(ByVal Value As Decimal)
            glfqtdeRequisitada = Value
        End Set
    End Property

    '-----------------------------------------------------
    'CONSTRUTORES
    '-----------------------------------------------------
    Public Sub New()
        glfDados = New clsContainer
    End Sub

    '-----------------------------------------------------
    'FUNÇÕES PÚBLICAS
    '-----------------------------------------------------
    Public Function RetornaQuantidadeRequisitadaMaterialPorRequisicao(ByVal parcdAlmoxarifado As Short, ByVal parcdMaterial As Integer, ByVal parnrRequisicao As String) As Decimal
        Dim strSQL As String = ""
        ' Default result, also returned when the load fails, no row comes back or an exception is
        ' shown, so 0 does not tell an error apart from an empty sum.
        RetornaQuantidadeRequisitadaMaterialPorRequisicao = 0

        Try
            ' COALESCE turns the SUM over no matching rows into 0 instead of NULL, so a document
            ' with no movements reports 0.
            strSQL = strSQL & " SELECT COALESCE(SUM(qtdeRequisitada),0) AS qtdeRequisitada "
            strSQL = strSQL & " FROM MOVIMENTO "
            ' Each filter value goes through fugAjustaCampoSQL with its data type: numeric for the
            ' codes, text for the document number.
            strSQL = strSQL & " WHERE cdAlmoxarifado = " & fugAjustaCampoSQL(CStr(parcdAlmoxarifado), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdMaterial = " & fugAjustaCampoSQL(CStr(parcdMaterial), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdOperacao in (1,2)"
            strSQL = strSQL & "   AND nrDocumento = " & fugAjustaCampoSQL(parnrRequisicao, enuContainerDataType.DataTypeText)

            If Not glfDados.LoadFromSQL(strSQL) Then
                RetornaQuantidadeRequisitadaMaterialPorRequisicao = 0
                Exit Function
            End If

            ' Guards against an empty result even though the aggregate query normally returns one
            ' row.
            If Not glfDados.EOF Then
                If Not IsNull(glfDados.FieldByName("qtdeRequisitada").AsCurrency) Then
                    RetornaQuantidadeRequisitadaMaterialPorRequisicao = glfDados.FieldByName("qtdeRequisitada").AsCurrency
                End If
            End If

        Catch ex As Exception
            ' The error is shown to the user and swallowed, and the function returns its current
            ' value, normally 0.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)

        End Try
    End Function

    ''' <summary>
    ''' Uses the same filters as the requested-quantity query but sums qtdeFornecida and takes the
    ''' key from the instance fields, so cdAlmoxarifado, cdMaterial and nrRequisicao must be set
    ''' before it runs.
    ''' </summary>
    Private Function RetornaQuantidadeFornecidaMaterialPorRequisicao() As Decimal
        Dim strSQL As String = ""
        RetornaQuantidadeFornecidaMaterialPorRequisicao = 0

        Try
            strSQL = strSQL & " SELECT COALESCE(SUM(qtdeFornecida),0) AS qtdeFornecida "
            strSQL = strSQL & " FROM MOVIMENTO "
            strSQL = strSQL & " WHERE cdAlmoxarifado = " & fugAjustaCampoSQL(CStr(glfcdAlmoxarifado), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdMaterial = " & fugAjustaCampoSQL(CStr(glfcdMaterial), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdOperacao in (1,2)"
            strSQL = strSQL & "   AND nrDocumento = " & fugAjustaCampoSQL(glfnrRequisicao, enuContainerDataType.DataTypeText)

            If Not glfDados.LoadFromSQL(strSQL) Then
                RetornaQuantidadeFornecidaMaterialPorRequisicao = 0
                Exit Function
            End If

            If Not glfDados.EOF Then
                If Not IsNull(glfDados.FieldByName("qtdeFornecida").AsCurrency) Then
                    RetornaQuantidadeFornecidaMaterialPorRequisicao = glfDados.FieldByName("qtdeFornecida").AsCurrency
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)

        End Try
    End Function

    ''' <summary>
    ''' Takes the key as parameters and changes no instance field except the contents of glfDados.
    ''' </summary>
    Public Function RetornaSaldoQuantidadeEntregaPorMaterialPorRequisicao(ByVal parcdAlmoxarifado As Short, ByVal parcdMaterial As Integer, ByVal parnrRequisicao As String) As Decimal
        RetornaSaldoQuantidadeEntregaPorMaterialPorRequisicao = 0
        Try
            Dim strSQL As String = ""
            ' Sums the per-row difference: rows with requested/supplied 10/4 and 5/5 give 6 + 0 =
            ' 6. A row with NULL in either column yields NULL, which SUM ignores.
            strSQL = strSQL & " SELECT COALESCE(SUM(qtdeRequisitada - qtdeFornecida),0) AS SaldoEntrega "
            strSQL = strSQL & " FROM MOVIMENTO "
            strSQL = strSQL & " WHERE cdAlmoxarifado = " & fugAjustaCampoSQL(CStr(parcdAlmoxarifado), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdMaterial = " & fugAjustaCampoSQL(CStr(parcdMaterial), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdOperacao in (1,2)"
            strSQL = strSQL & "   AND nrDocumento = " & fugAjustaCampoSQL(parnrRequisicao, enuContainerDataType.DataTypeText)

            If Not glfDados.LoadFromSQL(strSQL) Then
                RetornaSaldoQuantidadeEntregaPorMaterialPorRequisicao = 0
                Exit Function
            End If

            If Not glfDados.EOF Then
                If Not IsNull(glfDados.FieldByName("SaldoEntrega").AsCurrency) Then
                    RetornaSaldoQuantidadeEntregaPorMaterialPorRequisicao = glfDados.FieldByName("SaldoEntrega").AsCurrency
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)

        End Try
    End Function

    ''' <summary>
    ''' Returns True only when validation, the update and the audit log all succeed. Any failure
    ''' leaves the False set here, and an exception is reported in a message box instead of being
    ''' thrown.
    ''' </summary>
    Public Function AlteraQuantidadeRequisitadaMaterialPorRequisicao(ByVal parMenu As SUControls.SUMenu) As Boolean
        AlteraQuantidadeRequisitadaMaterialPorRequisicao = False
        Dim strSQL As String = ""
        Dim strAuditoria As String

        Try
            ' Must come before the supplied-quantity query because both load glfDados. A mismatch
            ' also rolls back an open transaction and returns False.
            If Not ValidaQuantidadeRequisitadaMaterial() Then
                Exit Function
            End If

            ' Holds the database total of qtdeFornecida for this warehouse, material and document.
            ' The new requested quantity is this total plus qtdeFornecida, e.g. 3 already supplied
            ' plus 2 gives 5.
            Dim lRequisitada As Decimal = RetornaQuantidadeFornecidaMaterialPorRequisicao()

            'Atualiza QuantidadeRequisitada 
            strSQL = "UPDATE MOVIMENTO SET "
            ' The sum is formatted with the quantity mask and passed through
            ' supConverteNumeroFormatoAmericano before it is embedded as a numeric literal.
            strSQL = strSQL & " qtdeRequisitada = " & supConverteNumeroFormatoAmericano(Format6(lRequisitada + glfqtdeFornecida, glbMascaraQtdeMaterial.Mascara(enuTipoMascara.VisualizacaoSemPonto), 0, 0))
            strSQL = strSQL & " WHERE cdAlmoxarifado = " & fugAjustaCampoSQL(CInt(glfcdAlmoxarifado), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdMaterial = " & fugAjustaCampoSQL(CInt(glfcdMaterial), enuContainerDataType.DataTypeNumeric)
            strSQL = strSQL & "   AND cdOperacao IN(1, 2) "
            strSQL = strSQL & "   AND nrDocumento = " & fugAjustaCampoSQL(CStr(glfnrRequisicao), enuContainerDataType.DataTypeText)
            ' Besides the key, the update only touches rows whose nrRequisicao and nrRecibo match
            ' what fugAjustaCampoSQL produces for an empty text.
            strSQL = strSQL & "   AND nrRequisicao = " & fugAjustaCampoSQL("", enuContainerDataType.DataTypeText)
            strSQL = strSQL & "   AND nrRecibo = " & fugAjustaCampoSQL("", enuContainerDataType.DataTypeText)

            ' If the update fails, no audit entry is written and the function returns False.
            If Not supExecutaSQL(strSQL) Then
                Exit Function
            End If

            'Auditoria
            strAuditoria = "ALT_REQ_PENDENTE-cdAlmoxarifado:" & fugAjustaCampoSQL(CStr(glfcdAlmoxarifado), enuContainerDataType.DataTypeNumeric)
            strAuditoria = strAuditoria & ";Requisição: " & fugAjustaCampoSQL(glfnrRequisicao, enuContainerDataType.DataTypeText)
            strAuditoria = strAuditoria & ";cdMaterial: " & fugAjustaCampoSQL(CStr(glfcdMaterial), enuContainerDataType.DataTypeNumeric)
            strAuditoria = strAuditoria & ";qtdeRequisitadaAnterior: " & supConverteNumeroFormatoAmericano(Format6(glfqtdeRequisitada, glbMascaraQtdeMaterial.Mascara(enuTipoMascara.VisualizacaoSemPonto), 0, 0))
            strAuditoria = strAuditoria & ";qtdeRequisitada: " & supConverteNumeroFormatoAmericano(Format6(lRequisitada + glfqtdeFornecida, glbMascaraQtdeMaterial.Mascara(enuTipoMascara.VisualizacaoSemPonto), 0, 0))
            strAuditoria = strAuditoria & ";nrVersao: " & clsVersaoSistema.CompletaFormatada
            ' The update is not undone here when logging fails; the function just returns False.
            If Not supLogAtualizacao(parMenu, strAuditoria) Then
                Exit Function
            End If

            AlteraQuantidadeRequisitadaMaterialPorRequisicao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)

        End Try

    End Function

    '-----------------------------------------------------
    'FUNÇÕES PRIVADAS
    '-----------------------------------------------------
    Private Function ValidaQuantidadeRequisitadaMaterial() As Boolean
        ' Optimistic check: the snapshot in glfqtdeRequisitada must equal the sum currently stored
        ' for the same key, otherwise the user is told another user changed it.
        ValidaQuantidadeRequisitadaMaterial = False

        Try
            If glfqtdeRequisitada <> RetornaQuantidadeRequisitadaMaterialPorRequisicao(glfcdAlmoxarifado, glfcdMaterial, glfnrRequisicao) Then
                ' Rolls back only when a global transaction is open, so the caller's pending work
                ' is discarded before the warning is shown.
                If glbInTransacao Then
                    supRollback()
                End If
                supSMsgBox("A quantidade requisitada do material " & glfcdMaterial & " - " & glfdsMaterial & " foi alterada por outro usuário. Gravação Cancelada.", vbExclamation + vbOKOnly)
                Exit Function
            End If

            ValidaQuantidadeRequisitadaMaterial = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try
    End Function

End Class
