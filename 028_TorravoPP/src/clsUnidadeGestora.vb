' Holds one management unit from UNIDADEGESTORA as it stood on a date. Each loader runs a TOP 1
' query ordered by dtVigencia descending, so the newest qualifying version wins, and then passes
' the recordset to CarregaCampos_Snapshot, which fills the read-only fields and closes it.
' TrataSaidaCampoUG validates a typed code before loading it: the code is required, the user must
' have permission, the unit must be active, and codes of 9990 and above are accepted only when
' consolidated units are allowed. ConsultaF2 loads whatever the search screen leaves in
' glbItemSelect, and the plate-numbering type is read lazily from PARAMETROSUGPLACA on first
' access.
Imports MelroNex
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports [AS].Comum.modXLIB

Public Class clsUnidadeGestora


    Dim glfCodigo As Short
    Dim glfDescricao As String = ""
    Dim glfTipoInstituicao As enuTipoInstituicaoUG
    Dim glfCodigoTCE As String = ""
    Dim glfIdSituacao As Short
    Dim glfDataVigencia As Date
    Dim glfCNPJ As Decimal
    ''' <summary>
    ''' Zero means not yet read. CarregaCampos_Snapshot resets it so that a reloaded unit rereads
    ''' its own setting.
    ''' </summary>
    Dim glfTipoSequenciaNumeracaoPlaca As enuTipoSequenciaNumeracaoPlacaUG

    Public ReadOnly Property Codigo() As Integer
        Get
            Codigo = glfCodigo
        End Get
    End Property

    Public ReadOnly Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
    End Property

    Public ReadOnly Property TipoInstituicao() As enuTipoInstituicaoUG
        Get
            TipoInstituicao = glfTipoInstituicao
        End Get
    End Property

    Public ReadOnly Property CodigoUGTCE() As String
        Get
            CodigoUGTCE = glfCodigoTCE
        End Get
    End Property

    Public ReadOnly Property SITUACAO() As Short
        Get
            SITUACAO = glfIdSituacao
        End Get
    End Property

    Public ReadOnly Property DataVigencia() As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    Public ReadOnly Property CNPJ() As Decimal
        Get
            CNPJ = glfCNPJ
        End Get
    End Property

    Public ReadOnly Property CodigoDescricaoFormatado() As String
        Get
            CodigoDescricaoFormatado = Format6(glfCodigo, "0000") & " - " & glfDescricao
        End Get
    End Property

    ''' <summary>
    ''' Picks, across all AdmDireta units with codes below 9990, the single row with the newest
    ''' dtVigencia on or before pDtVigencia. With several such units, the one whose latest
    ''' qualifying version is most recent wins.
    ''' </summary>
    Public Function InicializaAdmDireta(ByVal pDtVigencia As Date) As Boolean

        Dim rns As DAORecordset
        InicializaAdmDireta = False

        Try
            Dim strSQL As String = vbNullString
            strSQL += " SELECT TOP 1 cdUnidadeGestora"
            strSQL += "             ,dsUnidadeGestora"
            strSQL += "             ,idTipoInstituicao"
            strSQL += "             ,cdUnidadeGestoraTCE"
            strSQL += "             ,IdSituacao"
            strSQL += "             ,DtVigencia"
            strSQL += "             ,nrCNPJ"
            strSQL += "  FROM UNIDADEGESTORA"
            strSQL += " WHERE idTipoinstituicao = " & enuTipoInstituicaoUG.AdmDireta
            strSQL += "   AND cdUnidadeGestora < 9990"
            strSQL += "   AND dtVigencia <= " & fugAjustaCampoSQL(pDtVigencia , enuContainerDataType.DataType_Date , False )
            strSQL += " ORDER BY dtVigencia DESC"

            If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, rns) Then Exit Function

            InicializaAdmDireta = Me.CarregaCampos_Snapshot(rns)

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Function

    ''' <summary>
    ''' Versions dated after pDtVigencia are filtered out and the newest remaining one is loaded.
    ''' When no version is in effect yet, it returns False and the fields are not changed.
    ''' </summary>
    Public Function Inicializa(ByVal pCdUG As Short, ByVal pDtVigencia As Date) As Boolean

        Dim rns As DAORecordset
        Inicializa = False

        Try
            Dim strSQL As String = vbNullString
            strSQL += " SELECT TOP 1 cdUnidadeGestora"
            strSQL += "             ,dsUnidadeGestora"
            strSQL += "             ,idTipoInstituicao"
            strSQL += "             ,cdUnidadeGestoraTCE"
            strSQL += "             ,IdSituacao"
            strSQL += "             ,DtVigencia"
            strSQL += "             ,nrCNPJ"
            strSQL += "  FROM UNIDADEGESTORA"
            strSQL += " WHERE cdUnidadeGestora = " & pCdUG
            strSQL += "   AND dtVigencia <= " & fugAjustaCampoSQL(pDtVigencia, enuContainerDataType.DataType_Date, False)
            strSQL += " ORDER BY dtVigencia DESC"

            If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, rns) Then Exit Function

            Inicializa = Me.CarregaCampos_Snapshot(rns)

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Function

    ''' <summary>
    ''' Returns False on an empty recordset and leaves the current fields as they were. The
    ''' recordset is closed in both cases, so callers must not use it afterwards. A null TCE code is
    ''' stored as "0".
    ''' </summary>
    Private Function CarregaCampos_Snapshot(ByVal pSnap As DAORecordset) As Boolean
        CarregaCampos_Snapshot = False

        If pSnap.EOF = False Then

            glfCodigo = CShort(pSnap("cdUnidadeGestora").Value)
            glfDescricao = CStr(pSnap("dsUnidadeGestora").Value)
            glfTipoInstituicao = CType(pSnap("idTipoInstituicao").Value, enuTipoInstituicaoUG)
            If IsNull(pSnap("cdUnidadeGestoraTCE").Value) Then
                glfCodigoTCE = "0"
            Else
                glfCodigoTCE = CStr(pSnap("cdUnidadeGestoraTCE").Value)
            End If
            glfIdSituacao = CShort(pSnap("IdSituacao").Value)
            glfDataVigencia = CDate6(pSnap("DtVigencia").Value)
            glfCNPJ = CDec(pSnap("nrCNPJ").Value)
            ' Resetting this forces TipoSequenciaNumeracaoPlaca to query again for the unit just
            ' loaded.
            glfTipoSequenciaNumeracaoPlaca = 0

            CarregaCampos_Snapshot = True

        End If
        pSnap.Close()

    End Function

    ''' <summary>
    ''' There is no date filter here: of the unit joined to the location, the version with the
    ''' newest dtVigencia is loaded.
    ''' </summary>
    Public Function InicializaPorLocalRed(ByVal pCdLocalRed As Integer) As Boolean

        Dim rns As DAORecordset
        InicializaPorLocalRed = False

        Try
            Dim strSQL As String = vbNullString
            strSQL += " SELECT TOP 1 UG.cdUnidadeGestora"
            strSQL += "             ,UG.dsUnidadeGestora"
            strSQL += "             ,UG.idTipoInstituicao"
            strSQL += "             ,UG.cdUnidadeGestoraTCE"
            strSQL += "             ,UG.IdSituacao"
            strSQL += "             ,UG.DtVigencia"
            strSQL += "             ,UG.nrCNPJ"
            strSQL += "  FROM UNIDADEGESTORA UG"
            strSQL += " INNER JOIN LOCALIZACAO L"
            strSQL += "    ON L.cdUnidadeGestora = UG.cdUnidadeGestora"
            strSQL += " WHERE L.cdLocalReduzido = " & pCdLocalRed
            strSQL += " ORDER BY dtVigencia DESC"

            If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, rns) Then Exit Function
            InicializaPorLocalRed = Me.CarregaCampos_Snapshot(rns)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Function

    ''' <summary>
    ''' Lists the loaded fields one per line; the plate-numbering type is not included.
    ''' </summary>
    Public Overrides Function ToString() As String

        ToString = vbNullString
        ToString += " Codigo = " & glfCodigo & vbCrLf
        ToString += " Descricao = " & glfDescricao & vbCrLf
        ToString += " TipoInstituicao = " & glfTipoInstituicao & vbCrLf
        ToString += " CodigoTCE = " & glfCodigoTCE & vbCrLf
        ToString += " IdSituacao = " & glfIdSituacao & vbCrLf
        ToString += " DataVigencia = " & glfDataVigencia & vbCrLf
        ToString += " CNPJ =" & glfCNPJ & vbCrLf
    End Function

    ''' <summary>
    ''' When the search screen returns nothing, the object keeps whatever unit it already held.
    ''' </summary>
    Public Sub ConsultaF2(ByVal pMostraDesativadas As Boolean, ByVal pMostraConsolidadas As Boolean, ByVal pDtMovimento As Date)

        Try
            funConsultaUnidadeGestora(pMostraDesativadas, pMostraConsolidadas, pDtMovimento)
            If glbItemSelect <> "" Then
                Me.Inicializa(CShort(glbItemSelect), pDtMovimento)
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Loads, at pDtVigencia, the unit whose code is returned by funRetornaUGConsolidada.
    ''' </summary>
    Public Function BuscaUGConsolidada(ByVal pDtVigencia As Date) As Boolean
        Return Me.Inicializa(funRetornaUGConsolidada(), pDtVigencia)
    End Function

    Public Function ValidaPermissaoUG(ByVal pCdUsuario As Integer, ByVal pCdUG As Integer, ByVal pMostraMensagem As Boolean) As Boolean
        Return fugValidaPermissaoUG(pCdUsuario, pCdUG, pMostraMensagem)
    End Function

    Public Function ValidaUGAtiva(ByVal pCdUG As Integer, ByVal pMostraMensagem As Boolean) As Boolean
        Return fugValidaUGAtiva(pCdUG, pMostraMensagem)
    End Function

    ''' <summary>
    ''' Returns True only when a unit ends up loaded. An empty entry falls back to the consolidated
    ''' unit when that is allowed, and otherwise is rejected as required. The checks then run in
    ''' this order: permission, active, consolidated. Each shows its own message and stops on
    ''' failure. A non-numeric entry makes CInt throw, and the error goes to supTrataErro while the
    ''' result stays False.
    ''' </summary>
    Public Function TrataSaidaCampoUG(ByVal pStrUG As String, ByVal parPermiteConsolidada As Boolean, ByVal pCdUsuario As Integer, ByVal pDtVigencia As Date) As Boolean
        TrataSaidaCampoUG = False
        Try
            If pStrUG = "" And parPermiteConsolidada = True Then
                If Me.BuscaUGConsolidada(pDtVigencia) Then
                    Return True
                End If
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Exit Function
            End If

            If pStrUG = "" And parPermiteConsolidada = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Exit Function
            End If

            'Verifica se Usuário tem permissão de acessar a Unidade Gestora...
            If Not ValidaPermissaoUG(pCdUsuario, CInt(pStrUG), True) Then Exit Function

            'Verifica se UG está ativa...
            If Not ValidaUGAtiva(CInt(pStrUG), True) Then Exit Function

            'Verifica se é permitido informar UG Consolidada...
            If CShort(pStrUG) >= 9990 And parPermiteConsolidada = False Then
                supSMsgBox("Não é permitido informar uma Unidade Gestora consolidada para Movimentações.", vbExclamation)
                Exit Function
            End If

            'Tudo OK... Inicializando UG.
            Return Me.Inicializa(CShort(CInt(pStrUG)), pDtVigencia)

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Function

    ''' <summary>
    ''' The query runs only while the cached value is zero; after that the stored value is returned.
    ''' </summary>
    Public ReadOnly Property TipoSequenciaNumeracaoPlaca() As enuTipoSequenciaNumeracaoPlacaUG
        Get
            If glfTipoSequenciaNumeracaoPlaca = 0 Then
                glfTipoSequenciaNumeracaoPlaca = Me.CarregaTipoSequenciaNumeracaoPlaca
            End If
            TipoSequenciaNumeracaoPlaca = glfTipoSequenciaNumeracaoPlaca
        End Get
    End Property

    ''' <summary>
    ''' Returns AdmDireta when the unit has no PARAMETROSUGPLACA row, when the query fails, on an
    ''' exception, or when idSequenciaPropria is anything but S. It filters by glfCodigo, so a unit
    ''' must be loaded first.
    ''' </summary>
    Public Function CarregaTipoSequenciaNumeracaoPlaca() As enuTipoSequenciaNumeracaoPlacaUG

        Dim rns As DAORecordset
        CarregaTipoSequenciaNumeracaoPlaca = enuTipoSequenciaNumeracaoPlacaUG.AdmDireta

        Try
            If Not supConsultaSQL("SELECT idSequenciaPropria FROM PARAMETROSUGPLACA WHERE  cdUnidadeGestora = " & glfCodigo, 0, glbDataBaseODBC, rns) Then Exit Function
            If Not rns.EOF Then
                If rns("idSequenciaPropria").Value = "S" Then
                    Return enuTipoSequenciaNumeracaoPlacaUG.Propria
                End If
                Return enuTipoSequenciaNumeracaoPlacaUG.AdmDireta
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Function

End Class
