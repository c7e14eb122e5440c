' Wraps one product record (material) from the PRODUTO table and builds the material lookup
' queries. Inicializa loads one product, with its unit and classification, into the container
' glfDados; every data property then reads or writes the field of the same name in that container,
' so Inicializa must succeed before any property is used. The F2 lookup routines build a SQL
' string, configure a clsConsultaF2 (or the global lookup variables) with columns that match the
' SELECT aliases, and run or return it. The validation functions query the integrated CM and LC
' databases and return containers of (Sistema, Mensagem) rows, which are merged into a single
' result for the caller to show.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Public Class clsMaterial
    ''' <summary>
    ''' Holds the rows loaded by Inicializa. Every property accessor goes through FieldByName on
    ''' this container, so a name that is not among Inicializa's columns cannot be read here.
    ''' </summary>
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Assigned anew inside ConsultaF2_MaterialComSaldo before MontaConsultaF2 configures it, so
    ''' MontaConsultaF2 must never run before that assignment.
    ''' </summary>
    Private glfConsultaF2 As clsConsultaF2

    ''' <summary>
    ''' Delegates to the shared service with finalidade 0 and the finalidade filter off, so the
    ''' lookup lists unblocked products of all three types in a paged grid.
    ''' </summary>
    Public Sub ConsultaF2()
        clsMaterialService.ConsultaF2(0, False)
    End Sub

    ''' <summary>
    ''' Lists only unblocked consumption materials (tpMaterial = 1) whose net movement balance is
    ''' positive. A warehouse code of 0 means all warehouses, and the default date #12/30/1899#
    ''' means no date cutoff. For example, entries of 10 and exits of 4 give a sum of 6, so the
    ''' material is listed; entries of 10 and exits of 10 give 0, so it is left out. A material with
    ''' no movement rows gets a NULL sum, fails the "&gt; 0" test and is also left out.
    ''' </summary>
    Public Sub ConsultaF2_MaterialComSaldo(Optional pCdAlmoxarifado As Integer = 0, Optional pDtMovimento As Date = #12/30/1899#, Optional pApresentaBotaoCadastro As Boolean = False)
        Dim sSql As New Text.StringBuilder
        sSql.Append("SELECT PROD.cdMaterial, PROD.daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao ")
        sSql.Append("  FROM PRODUTO PROD ")
        sSql.Append("  INNER JOIN UnidadeMedida UND")
        sSql.Append("    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida")
        sSql.Append("  INNER JOIN CLASSIFICACAO CLASSE")
        sSql.Append("    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido")
        sSql.Append("  WHERE PROD.tpMaterial = 1")
        sSql.Append("    AND (PROD.inBloqueio = 0 OR PROD.inBloqueio IS NULL)")
        ' Correlated subquery: the balance is recomputed for each product row, and the optional
        ' filters below are appended inside it before the closing parenthesis.
        sSql.Append("    AND (SELECT SUM(QTDEENTRADA - QTDESAIDA) FROM MOVIMENTO ")
        sSql.Append("           WHERE MOVIMENTO.CDMATERIAL = PROD.CDMATERIAL")
        ' Only a positive warehouse code narrows the sum. Zero or a negative code keeps movements
        ' from every warehouse.
        If pCdAlmoxarifado > 0 Then
            sSql.Append("             AND MOVIMENTO.CDALMOXARIFADO = " & pCdAlmoxarifado)
        End If
        ' The default date acts as the "not informed" marker. Any other date keeps only movements
        ' on or before it, formatted for SQL by supRetornaDataSQL.
        If pDtMovimento <> #12/30/1899# Then
            sSql.Append("             AND MOVIMENTO.DTMOVIMENTO <= " & supRetornaDataSQL(pDtMovimento))
        End If
        ' Closes the subquery opened above. The filter clauses must be appended before this line
        ' to stay inside the SUM.
        sSql.Append("        ) > 0")

        sSql.Append("  ORDER BY PROD.daMaterial")

        ' Se for apresentar o botão de cadastro, inicializaremos e alimentaremos o 
        ' botão antes e usaremos um recurso don ConsultaF2 passando os dados do botão.
        Dim mnuCadastro As String
        Dim tooltipCadastro As String
        Dim pfrmCadastro As Func(Of VB6Form)
        ' The three registration values are assigned only in this branch and read only in the
        ' matching branch at the end, so both conditions must stay the same.
        If pApresentaBotaoCadastro = True Then
            mnuCadastro = "mnuMaterial"
            tooltipCadastro = "Para cadastrar um novo material utilize CTRL+T"
            ' The lambda creates a new frmMaterial each time it is invoked, so the lookup can open
            ' a fresh registration form on demand.
            pfrmCadastro = Function() New frmMaterial
        End If

        ' A new instance on each call keeps the columns added by an earlier call from being added
        ' a second time.
        glfConsultaF2 = New clsConsultaF2

        MontaConsultaF2()

        ' The list columns follow the aliases of the SELECT above. Renaming a selected column
        ' means changing its field name here as well.
        glfConsultaF2.AdicionaCampoLista("cdMaterial", "Código", 8, False, False)
        glfConsultaF2.AdicionaCampoLista("daMaterial", "Descrição", 70, True, False)
        glfConsultaF2.AdicionaCampoLista("sgUnidadeMedida", "UN", 5, False, False)
        glfConsultaF2.AdicionaCampoLista("dsClassificacao", "Classificação", 40, False, False)

        glfConsultaF2.SQL = sSql.ToString
        glfConsultaF2.Largura = 8000

        ' With the button, the overload that takes the form factory, tooltip and menu name is
        ' used. Otherwise the plain paged grid is opened.
        If pApresentaBotaoCadastro = True Then
            glfConsultaF2.ExecutaConsulta(pfrmCadastro, tooltipCadastro, mnuCadastro)
        Else
            glfConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)
        End If
    End Sub

    ''' <summary>
    ''' Sets the title, an empty table name and cdMaterial as the lookup's Retorno field on the
    ''' current glfConsultaF2.
    ''' </summary>
    Private Sub MontaConsultaF2()
        glfConsultaF2.TituloConsulta = "Material"
        glfConsultaF2.NomeTabela = ""
        glfConsultaF2.Retorno = "cdMaterial"
    End Sub

    ''' <summary>
    ''' Passes through the container's end-of-data flag for the loaded rows.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' The flag is stored as an integer and exposed as Short. MaterialBloqueado treats any nonzero
    ''' value as blocked, while Valida_Bloqueio tests specifically for -1.
    ''' </summary>
    Public Property inBloqueio() As Short
        Get
            inBloqueio = glfDados.FieldByName("inBloqueio").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("inBloqueio").AsInteger = Value
        End Set
    End Property

    Public Property cdMaterial() As Integer
        Get
            cdMaterial = glfDados.FieldByName("cdMaterial").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("cdMaterial").AsInteger = Value
        End Set
    End Property

    Public Property dsUnidadeMedida() As String
        Get
            dsUnidadeMedida = glfDados.FieldByName("dsUnidadeMedida").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("dsUnidadeMedida").AsString = Value
        End Set
    End Property

    Public Property dsClassificacao() As String
        Get
            dsClassificacao = glfDados.FieldByName("dsClassificacao").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("dsClassificacao").AsString = Value
        End Set
    End Property
    Public Property sgUnidadeMedida() As String
        Get
            sgUnidadeMedida = glfDados.FieldByName("sgUnidadeMedida").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("sgUnidadeMedida").AsString = Value
        End Set
    End Property

    Public Property tpMaterial() As Short
        Get
            tpMaterial = glfDados.FieldByName("tpMaterial").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("tpMaterial").AsInteger = Value
        End Set
    End Property

    Public Property dsMaterial() As String
        Get
            dsMaterial = glfDados.FieldByName("dsMaterial").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("dsMaterial").AsString = Value
        End Set
    End Property

    Public Property daMaterial() As String
        Get
            daMaterial = glfDados.FieldByName("daMaterial").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("daMaterial").AsString = Value
        End Set
    End Property

    Public Property DESCRICAO_UNICA() As String
        Get
            DESCRICAO_UNICA = glfDados.FieldByName("DESCRICAO_UNICA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("DESCRICAO_UNICA").AsString = Value
        End Set
    End Property

    Public Property cdClassificacao() As Integer
        Get
            cdClassificacao = glfDados.FieldByName("cdClassificacao").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("cdClassificacao").AsInteger = Value
        End Set
    End Property
    Public Property cdClasseReduzido() As Integer
        Get
            cdClasseReduzido = glfDados.FieldByName("cdClasseReduzido").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("cdClasseReduzido").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Computed on every read by Valida_AlteracaoClassificacao, which can run several database
    ''' queries. It does not read glfDados apart from cdMaterial.
    ''' </summary>
    Public ReadOnly Property inPermiteAlteracaoClassificacao() As Boolean
        Get
            inPermiteAlteracaoClassificacao = Valida_AlteracaoClassificacao()
        End Get
    End Property


    Public Property cdUnidadeMedida() As Short
        Get
            cdUnidadeMedida = glfDados.FieldByName("cdUnidadeMedida").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("cdUnidadeMedida").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Quantity and value balances use the currency accessor, which gives Decimal precision.
    ''' </summary>
    Public Property sldQuantidade() As Decimal
        Get
            sldQuantidade = glfDados.FieldByName("sldQuantidade").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("sldQuantidade").AsCurrency = Value
        End Set
    End Property

    Public Property sldValor() As Decimal
        Get
            sldValor = glfDados.FieldByName("sldValor").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("sldValor").AsCurrency = Value
        End Set
    End Property

    ''' <summary>
    ''' Read and written through the string accessor, unlike the other monetary fields, which use
    ''' AsCurrency.
    ''' </summary>
    Public Property vlCustoMedio() As String
        Get
            vlCustoMedio = glfDados.FieldByName("vlCustoMedio").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("vlCustoMedio").AsString = Value
        End Set
    End Property

    Public Property dtUltimaCompra() As Date
        Get
            dtUltimaCompra = glfDados.FieldByName("dtUltimaCompra").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("dtUltimaCompra").AsDate = Value
        End Set
    End Property

    Public Property vlUltimaCompra() As Decimal
        Get
            vlUltimaCompra = glfDados.FieldByName("vlUltimaCompra").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("vlUltimaCompra").AsCurrency = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True and fills parMensagem only when the loaded record is blocked. When it is not,
    ''' parMensagem keeps whatever the caller passed. For example, with tpMaterial 2 and cdMaterial
    ''' 15, the message becomes "Bem Patrimonial Bloqueado. (15)".
    ''' </summary>
    Public Function MaterialBloqueado(ByRef parMensagem As String) As Boolean
        Dim ret As Boolean = False
        ' Short-to-Boolean conversion: any nonzero value, such as -1 or 1, counts as blocked.
        If inBloqueio Then
            Select Case tpMaterial
                Case 1
                    parMensagem = "Material de Consumo Bloqueado. "
                Case 2
                    parMensagem = "Bem Patrimonial Bloqueado. "
                Case 3
                    parMensagem = "Obra ou Serviço Bloqueado. "
            End Select
            ' Appended whatever the type. For a type other than 1 to 3, the caller's original text
            ' is kept and the code is added to it.
            parMensagem = parMensagem & "(" & cdMaterial & ")"
            ret = True
        End If
        MaterialBloqueado = ret
    End Function

    Public Property nrLancamentoUltimaCompra() As Integer
        Get
            nrLancamentoUltimaCompra = glfDados.FieldByName("nrLancamentoUltimaCompra").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("nrLancamentoUltimaCompra").AsInteger = Value
        End Set
    End Property

    Public Property dtUltimoMovimento() As Date
        Get
            dtUltimoMovimento = glfDados.FieldByName("dtUltimoMovimento").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("dtUltimoMovimento").AsDate = Value
        End Set
    End Property

    Public Property inControleVencimento() As Short
        Get
            inControleVencimento = glfDados.FieldByName("inControleVencimento").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("inControleVencimento").AsInteger = Value
        End Set
    End Property

    Public Property inIncideIPI() As Short
        Get
            inIncideIPI = glfDados.FieldByName("inIncideIPI").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("inIncideIPI").AsInteger = Value
        End Set
    End Property

    Public Property perIPI() As Decimal
        Get
            perIPI = glfDados.FieldByName("perIPI").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("perIPI").AsCurrency = Value
        End Set
    End Property

    Public Property inControleLocalFisico() As Short
        Get
            inControleLocalFisico = glfDados.FieldByName("inControleLocalFisico").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("inControleLocalFisico").AsInteger = Value
        End Set
    End Property

    Public Property inEstocavel() As Short
        Get
            inEstocavel = glfDados.FieldByName("inEstocavel").AsInteger
        End Get
        Set(Value As Short)
            glfDados.FieldByName("inEstocavel").AsInteger = Value
        End Set
    End Property

    Public Property cdLocalFisico() As Integer
        Get
            cdLocalFisico = glfDados.FieldByName("cdLocalFisico").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("cdLocalFisico").AsInteger = Value
        End Set
    End Property
    Public Property InLiberaAF() As Short
        Get
            InLiberaAF = glfDados.FieldByName("InLiberaAF").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("InLiberaAF").AsInteger = value
        End Set
    End Property
    Public Property cdTpMaterialAF() As Integer
        Get
            cdTpMaterialAF = glfDados.FieldByName("cdTpMaterialAF").AsInteger
        End Get
        Set(ByVal value As Integer)
            glfDados.FieldByName("cdTpMaterialAF").AsInteger = value
        End Set
    End Property
    Public Property dsCaracteristica() As String
        Get
            dsCaracteristica = glfDados.FieldByName("dsCaracteristica").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("dsCaracteristica").AsString = Value
        End Set
    End Property

    Public Property idTipoObjetoDespesa() As Integer
        Get
            idTipoObjetoDespesa = glfDados.FieldByName("idTipoObjetoDespesa").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("idTipoObjetoDespesa").AsInteger = Value
        End Set
    End Property
    Public Property FK_TIPO_FAMILIA_TCE() As Integer
        Get
            FK_TIPO_FAMILIA_TCE = glfDados.FieldByName("FK_TIPO_FAMILIA_TCE").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("FK_TIPO_FAMILIA_TCE").AsInteger = Value
        End Set
    End Property
    Public Property FK_TIPO_SUBFAMILIA_TCE() As Integer
        Get
            FK_TIPO_SUBFAMILIA_TCE = glfDados.FieldByName("FK_TIPO_SUBFAMILIA_TCE").AsInteger
        End Get
        Set(Value As Integer)
            glfDados.FieldByName("FK_TIPO_SUBFAMILIA_TCE").AsInteger = Value
        End Set
    End Property


    ''' <summary>
    ''' Loads one product by code into glfDados and returns True when at least one row came back.
    ''' The unit join is INNER, so a product without a matching UnidadeMedida row gives no row and
    ''' False. The optional type filter narrows the match further. A failed load also returns False.
    ''' Exceptions are raised again through Err with the source set to "Inicializa".
    ''' </summary>
    Public Function Inicializa(parcdMaterial As Integer, Optional partpMaterial As enuTpMaterial = enuTpMaterial.enuNaoInformado) As Boolean
        Dim strSql = ""
        Inicializa = False
        Try
            ' Concatenating onto Nothing works as concatenating onto an empty string in Visual
            ' Basic, so the SELECT starts cleanly.
            strSql = Nothing
            strSql = strSql & "SELECT inBloqueio"
            strSql = strSql & "     , PRODUTO.cdMaterial"
            strSql = strSql & "     , tpMaterial"
            strSql = strSql & "     , dsMaterial"
            strSql = strSql & "     , daMaterial"
            strSql = strSql & "     , PRODUTO.cdClasseReduzido"
            strSql = strSql & "     , PRODUTO.cdUnidadeMedida"
            strSql = strSql & "     , sldQuantidade"
            strSql = strSql & "     , sldValor"
            strSql = strSql & "     , vlCustoMedio"
            strSql = strSql & "     , dtUltimaCompra"
            strSql = strSql & "     , vlUltimaCompra"
            strSql = strSql & "     , nrLancamentoUltimaCompra"
            strSql = strSql & "     , dtUltimoMovimento"
            strSql = strSql & "     , inControleVencimento"
            strSql = strSql & "     , inIncideIPI"
            strSql = strSql & "     , perIPI"
            strSql = strSql & "     , inControleLocalFisico"
            strSql = strSql & "     , inEstocavel"
            strSql = strSql & "     , cdLocalFisico"
            strSql = strSql & "     , InLiberaAF"
            strSql = strSql & "     , cdTpMaterialAF"
            strSql = strSql & "     , dsCaracteristica"
            strSql = strSql & "     , idTipoObjetoDespesa"
            strSql = strSql & "     , FK_TIPO_FAMILIA_TCE"
            strSql = strSql & "     , FK_TIPO_SUBFAMILIA_TCE"
            strSql = strSql & "     , UnidadeMedida.dsUnidadeMedida"
            strSql = strSql & "     , UnidadeMedida.sgUnidadeMedida"
            strSql = strSql & "     , Classificacao.cdClassificacao"
            strSql = strSql & "     , Classificacao.dsClassificacao"
            ' Constant placeholder. TEM_COTACONSUMO treats -99 as "quota not yet looked up" and
            ' replaces it with the real value on first read.
            strSql = strSql & "     , -99 COTACONSUMO"            ' sempre será -99
            strSql = strSql & "     , DESCRICAO_UNICA"
            strSql = strSql & "  FROM PRODUTO"
            strSql = strSql & "      INNER JOIN UnidadeMedida"
            strSql = strSql & "      ON PRODUTO.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
            ' LEFT JOIN, so a product with no classification still loads, with the classification
            ' fields left empty.
            strSql = strSql & "      LEFT JOIN Classificacao"
            strSql = strSql & "      ON PRODUTO.cdClasseReduzido = Classificacao.cdClasseReduzido"
            strSql = strSql & " WHERE PRODUTO.cdMaterial = " & parcdMaterial
            ' enuNaoInformado leaves the type unfiltered. Any other value adds an exact tpMaterial
            ' match.
            If partpMaterial <> enuTpMaterial.enuNaoInformado Then
                strSql = strSql & "   AND PRODUTO.tpMaterial = " & partpMaterial
            End If
            If Not glfDados.LoadFromSQL(strSql, glbDataBaseODBC, 512, False) Then Exit Function
            ' Success means the load worked and the product exists. Zero rows gives False, even
            ' though the load itself succeeded.
            Inicializa = glfDados.Count > 0
        Catch ex As Exception
            ' Raises the current Err number and description again with "Inicializa" as the source,
            ' so callers see the failure instead of a silent False.
            Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
            Exit Function
        End Try
    End Function


    '---------------------------------------------------------------------------
    ' Retorna True se o material possui data cadastrada para a cotação de consumo
    '---------------------------------------------------------------------------
    Public ReadOnly Property TEM_COTACONSUMO() As Boolean
        Get
            ' Works only after Inicializa, because the COTACONSUMO column exists only in that
            ' query.
            Dim objDados As New clsContainer
            Dim strSql As String = ""

            TEM_COTACONSUMO = False

            ' Lazy lookup: the quota query runs only while the placeholder -99 is still present.
            ' After that, the fetched value is cached in glfDados and later reads skip the
            ' database.
            If glfDados.FieldByName("COTACONSUMO").AsInteger = -99 Then
                strSql = "SELECT COALESCE(COTASCONSUMO.NRMES, 0) COTACONSUMO"
                strSql = strSql & "  FROM PRODUTO"
                strSql = strSql & "      LEFT JOIN COTASCONSUMO"
                strSql = strSql & "        ON PRODUTO.cdMaterial = COTASCONSUMO.CDMATERIAL"
                ' The OR makes a quota registered either for this exact material or for its
                ' reduced class count. COALESCE turns "no match" into 0.
                strSql = strSql & "        OR PRODUTO.cdClasseReduzido = COTASCONSUMO.cdClasseReduzido"
                strSql = strSql & " WHERE PRODUTO.cdMaterial = " & cdMaterial
                strSql = strSql & "   AND PRODUTO.tpMaterial = " & tpMaterial

                ' If the load fails, the property returns False and the field stays -99, so the
                ' next read tries the query again.
                If Not objDados.LoadFromSQL(strSql, glbDataBaseODBC, 0, False) Then Exit Property
                glfDados.FieldByName("COTACONSUMO").AsInteger = objDados.FieldByName("COTACONSUMO").AsInteger
            End If

            ' Only a stored value of -1 yields True. For example, 0 from COALESCE (no quota row)
            ' yields False.
            If glfDados.FieldByName("COTACONSUMO").AsInteger = -1 Then
                TEM_COTACONSUMO = True
            End If

            objDados = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns a container of (Sistema, Mensagem) rows, one for each obstacle found. An empty
    ''' container means none were found. When the record is already blocked (inBloqueio = -1), no
    ''' query runs and an empty container comes back. CM checks run only when CM integration is on.
    ''' LC checks run only when one of the listed funNrserie calls returns True and LC integration
    ''' is on.
    ''' </summary>
    Public Function Valida_Bloqueio() As clsContainer
        Dim cnVLBL As New clsContainer
        Dim cnVLBLAux As New clsContainer

        If inBloqueio <> -1 Then
            ' ------------------------------------------------------------------
            ' CM
            ' ------------------------------------------------------------------
            If glbSistema.IntegracaoCM.Integrado = True Then
                cnVLBL = Valida_Bloqueio_CM()
            End If
            ' ------------------------------------------------------------------
            ' LC
            ' ------------------------------------------------------------------
            If funNrserie("03081019942") Or funNrserie("09871019943") Or funNrserie("09874023858") Then
                If glbSistema.IntegracaoLC.Integrado = True Then
                    cnVLBLAux = Valida_Bloqueio_LC()
                End If
            End If
            ' Merges the LC rows into the CM rows. It runs even when neither check ran, in which
            ' case both containers are the fresh empty ones.
            cnVLBL.LoadFromContainer(cnVLBLAux, "", True)
        End If

        Valida_Bloqueio = cnVLBL
    End Function

    ''' <summary>
    ''' Runs the three CM checks in a fixed order (positive stock, pending delivery, pending
    ''' transfer) and appends the later results into the stock container, which is returned as the
    ''' combined list.
    ''' </summary>
    Private Function Valida_Bloqueio_CM() As clsContainer
        Dim cnVLBL As New clsContainer
        Dim cnVLBLAux As New clsContainer

        Dim cnVLBL_SldMaiorZero As clsContainer

        cnVLBL_SldMaiorZero = Verifica_Saldo_Maior_Zero()
        cnVLBLAux = Verifica_Entrega_Pendente()
        cnVLBL_SldMaiorZero.LoadFromContainer(cnVLBLAux, "", True)
        cnVLBLAux.DeleteAll()

        cnVLBLAux = Verifica_Transferencia_Pendente()
        cnVLBL_SldMaiorZero.LoadFromContainer(cnVLBLAux, "", True)

        Valida_Bloqueio_CM = cnVLBL_SldMaiorZero

        cnVLBLAux = Nothing
    End Function
    ''' <summary>
    ''' Outside the listed funNrserie cases, it always returns True. Inside them, the checks stop at
    ''' the first hit: any CM movement (only when CM integration is on), then any use in the LC
    ''' tables ItemPesquisa, ItemObjeto, InsCon_Item or ItemConcessao, returns False.
    ''' </summary>
    Private Function Valida_AlteracaoClassificacao() As Boolean
        ' ------------------------------------------------------------------
        ' Só pode alterar a classificação quando
        ' não houver movimentação no CM e nem uso nos módulos/empresas do LC,015, 017
        ' ------------------------------------------------------------------
        If funNrserie("03081004831") Or funNrserie("03081031571") Then
            'Só pode vincular a classificação se não tiver movimentação no CM
            If glbSistema.IntegracaoCM.Integrado = True Then
                ' "TOP 1 1" is an existence probe: it returns at most one constant row, and
                ' ConsultaTemRegistros only reports whether a row exists.
                If clsSQL.ConsultaTemRegistros("select TOP 1 1 from Movimento where CdMaterial=" & Me.cdMaterial, glbDataBaseODBC) = True Then
                    Return False
                End If
            End If
            'Se já estiver sendo utilizado no LC, não pode vincular a Classificação
            If clsSQL.ConsultaTemRegistros("select TOP 1 1 from ItemPesquisa where CdMaterial=" & Me.cdMaterial, glbDataBaseODBCLC) = True Then
                Return False
            End If
            If clsSQL.ConsultaTemRegistros("select TOP 1 1 from ItemObjeto where CdMaterial=" & Me.cdMaterial, glbDataBaseODBCLC) = True Then
                Return False
            End If
            If clsSQL.ConsultaTemRegistros("select TOP 1 1 from InsCon_Item where Codigo_Material=" & Me.cdMaterial, glbDataBaseODBCLC) = True Then
                Return False
            End If
            If clsSQL.ConsultaTemRegistros("select TOP 1 1 from ItemConcessao where CdMaterial=" & Me.cdMaterial, glbDataBaseODBCLC) = True Then
                Return False
            End If
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Thin wrapper so that Valida_Bloqueio has an LC counterpart to Valida_Bloqueio_CM.
    ''' </summary>
    Private Function Valida_Bloqueio_LC() As clsContainer
        Dim cnVLBL As clsContainer

        cnVLBL = Verifica_Processo_Andamento()
        Valida_Bloqueio_LC = cnVLBL
    End Function

    ''' <summary>
    ''' Reads the inRequisicaoPendente parameter from the CM database and checks requisitions only
    ''' when that value is -1. It then lists each requisition (operations 1 and 2) and warehouse
    ''' where the total requested exceeds the total supplied. For example, 10 requested and 6
    ''' supplied gives 4 &gt; 0, so one row names that document and warehouse. If the parameter is
    ''' missing or not -1, the container stays empty.
    ''' </summary>
    Private Function Verifica_Entrega_Pendente() As clsContainer
        Dim rc As VBLibrary.DAORecordset
        Dim strSql As String
        Dim cnVLRs As New clsContainer

        ' The CM database name comes from glbSistema.IntegracaoCM.NomeBase and forms a three-part
        ' name, so the query reaches that database through the main connection.
        strSql = "SELECT DSVALOR FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.PARAMETROSGERAIS WHERE DSCHAVE = 'inRequisicaoPendente'"

        If supConsultaSQL(strSql, 0, glbDataBaseODBC, rc) = False Then Exit Function
        If (Not rc.EOF) Then
            If rc("dsValor").Value = -1 Then
                strSql = "SELECT '" & "GARMETIX CM" & "' as 'Sistema  ', ('Material vinculado a Requisição pendente de entrega - Requisição:' + NRDOCUMENTO + ' - Almoxarifado:' + CAST(CDALMOXARIFADO AS VARCHAR(4)) + '.') AS Mensagem"
                strSql = strSql & " FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.MOVIMENTO"
                strSql = strSql & " WHERE cdMaterial = " & cdMaterial
                strSql = strSql & " AND CDOPERACAO IN(1, 2)"
                strSql = strSql & " GROUP BY NRDOCUMENTO, CDALMOXARIFADO "
                ' Aggregates per document and warehouse, so partial deliveries across several
                ' movement rows are netted before the comparison.
                strSql = strSql & " HAVING (SUM(QTDEREQUISITADA) - SUM(QTDEFORNECIDA))> 0"

                If Not cnVLRs.LoadFromSQL(strSql, glbDataBaseODBC, 512, False) Then Exit Function
            End If
        End If
        ' Closes the recordset from the parameter lookup before the container is returned.
        rc.Close()

        Verifica_Entrega_Pendente = cnVLRs

    End Function

    ''' <summary>
    ''' Lists distinct LC processes that use the material, are not yet homologated and have no
    ''' revocation, annulment, deserted or frustrated record. Each message gives number/year. It
    ''' returns the loaded container, or Nothing when the load fails.
    ''' </summary>
    Private Function Verifica_Processo_Andamento()
        Dim strSql = "SELECT DISTINCT '" & "GARMETIX LC" & "' as 'Sistema  ', " &
                      "'Material vinculado a Processo em andamento ' + CAST(PROCESSO.NRPROCESSO AS VARCHAR(6)) + '/' "
        Dim cnVLRs As New clsContainer
        strSql = strSql & " + CAST(PROCESSO.DTANOPROCESSO AS VARCHAR(4)) Mensagem"
        strSql = strSql & " FROM " & glbSistema.IntegracaoLC.NomeBase & ".dbo.PROCESSOLICITATORIO AS PROCESSO"
        strSql = strSql & " INNER JOIN " & glbSistema.IntegracaoLC.NomeBase & ".dbo.ITEMOBJETO ITEM"
        ' Processes and items are matched on year plus number here, while
        ' Verifica_Material_Processo_Homologado matches on PKID.
        strSql = strSql & "   ON PROCESSO.DTANOPROCESSO = ITEM.DTANOPROCESSO"
        strSql = strSql & "  AND PROCESSO.NRPROCESSO = ITEM.NRPROCESSO"
        strSql = strSql & " WHERE CDMATERIAL = " & cdMaterial
        strSql = strSql & "   AND Processo.DTHOMOLOGACAO IS NULL"
        strSql = strSql & "   AND NOT EXISTS (SELECT NRPROCESSO FROM " & glbSistema.IntegracaoLC.NomeBase & ".DBO.REVOGACAO"
        strSql = strSql & "                   WHERE PROCESSO.DTANOPROCESSO = REVOGACAO.DTANOPROCESSO AND PROCESSO.NRPROCESSO = REVOGACAO.NRPROCESSO )"
        strSql = strSql & "   AND  NOT EXISTS (SELECT NRPROCESSO FROM " & glbSistema.IntegracaoLC.NomeBase & ".DBO.ANULACAO"
        strSql = strSql & "                   WHERE PROCESSO.DTANOPROCESSO = ANULACAO.DTANOPROCESSO AND PROCESSO.NRPROCESSO = ANULACAO.NRPROCESSO )"
        strSql = strSql & "   AND NOT EXISTS (SELECT NRPROCESSO FROM " & glbSistema.IntegracaoLC.NomeBase & ".DBO.DESERTA"
        strSql = strSql & "                   WHERE PROCESSO.DTANOPROCESSO = DESERTA.DTANOPROCESSO AND PROCESSO.NRPROCESSO = DESERTA.NRPROCESSO )"
        strSql = strSql & "   AND NOT EXISTS (SELECT NRPROCESSO FROM " & glbSistema.IntegracaoLC.NomeBase & ".DBO.FRUSTRADA"
        strSql = strSql & "                   WHERE PROCESSO.DTANOPROCESSO = FRUSTRADA.DTANOPROCESSO AND PROCESSO.NRPROCESSO = FRUSTRADA.NRPROCESSO )"

        If cnVLRs.LoadFromSQL(strSql, glbDataBaseODBC, 512, False) Then Return cnVLRs

    End Function

    ''' <summary>
    ''' Produces one message row for each CM SALDO row of this material with a positive quantity,
    ''' naming the warehouse. It returns Nothing if the load fails.
    ''' </summary>
    Private Function Verifica_Saldo_Maior_Zero() As clsContainer
        Dim strSql As String
        Dim cnVLRs As New clsContainer

        strSql = "SELECT '" & "GARMETIX CM" & "' as 'Sistema  ', " & "'Material possui saldo no Almoxarifado ' + CAST(cdAlmoxarifado as VARCHAR(4)) + '.'  as Mensagem   "
        strSql = strSql & " FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.SALDO"
        strSql = strSql & " WHERE CDMATERIAL = " & cdMaterial
        strSql = strSql & " AND SLDQUANTIDADE > 0"

        If cnVLRs.LoadFromSQL(strSql, glbDataBaseODBC, 512, False) Then Return cnVLRs

    End Function

    ''' <summary>
    ''' Lists CM transfer movements (operation 5) of the material whose document number matches a
    ''' transfer send still flagged pending (IDPENDENTE = -1).
    ''' </summary>
    Private Function Verifica_Transferencia_Pendente() As clsContainer
        Dim strSql As String
        Dim cnVLRs As New clsContainer

        strSql = "SELECT '" & "GARMETIX CM" & "' as 'Sistema  ', "
        strSql = strSql & " 'Material vinculado a Transferência pendente de Recebmento - Almoxarifado:' + CAST(cdAlmoxarifado AS NVARCHAR(4)) + '- Transferência:' + CAST(nrTransfEnvio AS VARCHAR(10)) + '.' AS Mensagem"
        strSql = strSql & " FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.MOVIMENTO "
        strSql = strSql & "    INNER JOIN "
        strSql = strSql & glbSistema.IntegracaoCM.NomeBase & ".dbo.TRANSFERENCIAFUTURAENVIO ENVIO"
        strSql = strSql & "    ON MOVIMENTO.NRDOCUMENTO = ENVIO.NRTRANSFENVIO"
        strSql = strSql & " WHERE CDMATERIAL = " & cdMaterial
        strSql = strSql & "   AND CDOPERACAO = 5"
        strSql = strSql & "   AND ENVIO.IDPENDENTE =-1"

        If cnVLRs.LoadFromSQL(strSql, glbDataBaseODBC, 512, False) Then Return cnVLRs

        cnVLRs = Nothing

    End Function

    Public Function Grava(parMenu As Object) As Boolean
        Return True
    End Function

    Public Function Exclui(parMenu As Object) As Boolean
        Return (True)
    End Function
#Region "Validações para alteração da Classificação"

    ''' <summary>
    ''' Wraps the homologated-process check as the LC part of the unit-change validation.
    ''' </summary>
    Private Function Valida_Alteracao_Unidade_Material_LC() As clsContainer
        Dim cnVLBL As clsContainer
        cnVLBL = Verifica_Material_Processo_Homologado()
        Return cnVLBL
    End Function
    ''' <summary>
    ''' Returns Nothing when neither LC nor CM integration is on. Otherwise it returns a container
    ''' of obstacle rows. The LC check is always queried first. The bolNoCM flag makes sure those
    ''' rows are merged into the result at most once, whichever integration branch takes them.
    ''' </summary>
    Public Function Valida_Alteracao_Unidade_Material() As clsContainer
        Dim cnVLBL As New clsContainer
        Dim cnVLBL_Unidade_LC As New clsContainer
        Dim bolNoCM As Boolean = True

        'LC 015, 017
        cnVLBL_Unidade_LC = Valida_Alteracao_Unidade_Material_LC()
        If glbSistema.IntegracaoLC.Integrado Then
            cnVLBL.LoadFromContainer(cnVLBL_Unidade_LC, "", True)
            bolNoCM = False
        End If

        'CM
        If glbSistema.IntegracaoCM.Integrado Then
            If bolNoCM Then
                cnVLBL.LoadFromContainer(cnVLBL_Unidade_LC, "", True)
                bolNoCM = False
            End If
        End If

        ' Callers must handle a Nothing result in this case, not just an empty container.
        If (glbSistema.IntegracaoLC.Integrado = False And glbSistema.IntegracaoCM.Integrado = False) Then
            cnVLBL = Nothing
        End If

        Valida_Alteracao_Unidade_Material = cnVLBL
        cnVLBL = Nothing
        cnVLBL_Unidade_LC = Nothing
    End Function

    ''' <summary>
    ''' Lists up to 20 distinct homologated LC processes that use the material, either in ItemObjeto
    ''' or InsCon_Item. UNION removes duplicate process ids before the join. Revoked, annulled,
    ''' deserted and frustrated processes are excluded. It returns Nothing on load failure and
    ''' raises errors again with the source "Inicializa".
    ''' </summary>
    Private Function Verifica_Material_Processo_Homologado()
        Dim cnVLRS As New clsContainer
        Dim strSql As String = Nothing
        Dim strOwner As String

        strOwner = glbSistema.IntegracaoLC.NomeBase
        Try
            'Devido a simultaneidade dos materiais da Sub Comissão do LC, foi limitado a 20 a quantidade de processos
            strSql = String.Format("select DISTINCT top 20 '{0}' as 'Sistema  ', 'Material vinculado a Processo homologado ' + CAST(PL.NRPROCESSO AS VARCHAR(6)) + '/' ", "GARMETIX LC")
            strSql = strSql & " + CAST(PL.DTANOPROCESSO AS VARCHAR(4)) Mensagem"
            strSql = strSql & String.Format(" from {0}.dbo.PROCESSOLICITATORIO as PL", strOwner)
            strSql = strSql & " inner join ("
            strSql = strSql & String.Format(" select ID_ProcessoLicitatorio from {0}.dbo.ItemObjeto where cdMaterial={1}", strOwner, Me.cdMaterial)
            strSql = strSql & "  UNION"
            strSql = strSql & String.Format(" select ID_ProcessoLicitatorio from {0}.dbo.InsCon_Item where Codigo_Material={1}", strOwner, Me.cdMaterial)
            ' Joins the combined item ids to processes by primary key PKID.
            strSql = strSql & " ) as ITEM on ITEM.ID_ProcessoLicitatorio = PL.PKID"
            strSql = strSql & " where PL.DTHOMOLOGACAO IS NOT NULL"
            strSql = strSql & String.Format("  AND NOT EXISTS (select TOP 1 1 from {0}.dbo.REVOGACAO", strOwner)
            strSql = strSql & "                   where REVOGACAO.ID_Processo_Licitatorio = PL.PKID)"
            strSql = strSql & String.Format("  AND NOT EXISTS (select TOP 1 1 from {0}.dbo.ANULACAO", strOwner)
            strSql = strSql & "                   where ANULACAO.ID_Processo_Licitatorio = PL.PKID)"
            strSql = strSql & String.Format("  AND NOT EXISTS (select TOP 1 1 from {0}.dbo.DESERTA", strOwner)
            strSql = strSql & "                   where DESERTA.ID_Processo_Licitatorio = PL.PKID)"
            strSql = strSql & String.Format("  AND NOT EXISTS (select TOP 1 1 from {0}.dbo.FRUSTRADA", strOwner)
            ' FRUSTRADA links through FK_ProcessoLicitatorio, while the other three exclusion
            ' tables use ID_Processo_Licitatorio.
            strSql = strSql & "                   where FRUSTRADA.FK_ProcessoLicitatorio = PL.PKID)"
            If Not cnVLRS.LoadFromSQL(strSql, glbDataBaseODBC, 512, False) Then Exit Function

            Return cnVLRS
        Catch ex As Exception
            Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
            Exit Function
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Fills the global lookup settings. The space-separated field list, the bracketed headers and
    ''' the bracketed widths are paired by position: for example, cdMaterial goes with [Código] and
    ''' [8], and dsMaterial goes with [Descrição Completa] and [110]. All three lists must keep five
    ''' entries in the same order.
    ''' </summary>
    Private Sub MontaConsulta()
        glbTituloConsulta = "Material"
        glbNomeTabela = ""
        glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao dsMaterial"
        glbNomeColunas = "[Código] [Descrição] [UN] [Classificação] [Descrição Completa]"
        glbTamanhoColunas = "[8] [70] [5] [40] [110]"
        glbRetorno = "cdMaterial"
    End Sub

    ''' <summary>
    ''' Shared, so it needs no loaded record. The SQL comes from
    ''' MontaSqlConsultaF2PorFuncionalidade, whose text matches clsMaterialService.MontaSQLF2 for
    ''' the same arguments, so a change to one query should be mirrored in the other.
    ''' </summary>
    Public Shared Sub subConsultaF2PorFuncionalidade(parCdFinalidade As Short, parInProdutoFinalidade As Boolean)
        Dim objConsultaF2 As New clsConsultaF2 With {.SQL = MontaSqlConsultaF2PorFuncionalidade(parCdFinalidade, parInProdutoFinalidade),
                                                      .TituloConsulta = "Material",
                                                      .NomeTabela = "",
                                                      .Retorno = "cdMaterial"}

        objConsultaF2.AdicionaCampoLista("cdMaterial", "Código", 8, False, False)
        objConsultaF2.AdicionaCampoLista("daMaterial", "Descrição", 70, True, False)
        objConsultaF2.AdicionaCampoLista("sgUnidadeMedida", "UN", 5, False, False)
        objConsultaF2.AdicionaCampoLista("dsClassificacao", "Classificação", 40, False, False)

        objConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)
    End Sub

    ''' <summary>
    ''' Sets the global lookup settings first, then returns the SQL for the caller to run with them.
    ''' Both steps are needed for the caller's lookup to work.
    ''' </summary>
    Public Function ConsultaF2PorFuncionalidade(parCdFinalidade As Short, parInProdutoFinalidade As Boolean) As String
        MontaConsulta()
        Return MontaSqlConsultaF2PorFuncionalidade(parCdFinalidade, parInProdutoFinalidade)
    End Function

    ''' <summary>
    ''' Combines the three product types, each joined to its own classification table (1
    ''' CLASSIFICACAO, 2 Classificacao_Bens, 3 Classificacao_Obras). The union is wrapped in a
    ''' derived table so the outer filters apply to all three. With the finalidade filter on, a
    ''' consumption/asset finalidade drops type 3 and a works/services finalidade keeps only type 3.
    ''' A finalidade that matches neither adds no type filter. Blocked products are always excluded.
    ''' </summary>
    Private Shared Function MontaSqlConsultaF2PorFuncionalidade(parCdFinalidade As Short, parInProdutoFinalidade As Boolean) As String
        Dim strSql = String.Empty

        strSql = " SELECT PROD.cdMaterial "
        strSql += "  ,PROD.daMaterial "
        strSql += "  ,PROD.sgUnidadeMedida "
        strSql += "  ,PROD.dsClassificacao    "
        strSql += "  ,PROD.tpMaterial "
        strSql += "  ,PROD.dsMaterial "
        strSql += " FROM (SELECT PROD.cdMaterial, PROD.daMaterial, UND.SGUNIDADEMEDIDA, CLASSE.dsClassificacao, PROD.tpMaterial, PROD.inBloqueio, PROD.dsMaterial FROM PRODUTO PROD "
        strSql += "     INNER JOIN UnidadeMedida UND ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
        strSql += "     INNER JOIN CLASSIFICACAO CLASSE ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
        strSql += "     WHERE PROD.tpMaterial = 1 "
        strSql += "    UNION ALL "
        strSql += "    SELECT PROD.cdMaterial, PROD.daMaterial, UND.SGUNIDADEMEDIDA, CLASSE.dsClassificacao, PROD.tpMaterial, PROD.inBloqueio, PROD.dsMaterial FROM PRODUTO PROD "
        strSql += "     INNER JOIN UnidadeMedida UND ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
        strSql += "     INNER JOIN Classificacao_Bens CLASSE ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
        strSql += "     WHERE PROD.tpMaterial = 2 "
        strSql += "    UNION ALL "
        strSql += "    SELECT PROD.cdMaterial, PROD.daMaterial, UND.SGUNIDADEMEDIDA, CLASSE.dsClassificacao,PROD.tpMaterial, PROD.inBloqueio, PROD.dsMaterial FROM PRODUTO PROD "
        strSql += "     INNER JOIN UnidadeMedida UND ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
        strSql += "     INNER JOIN Classificacao_Obras CLASSE ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido      "
        strSql += "     WHERE PROD.tpMaterial = 3 "
        strSql += "     ) PROD "
        ' "1=1" lets every following filter start with AND, whether or not the type filter was
        ' added.
        strSql += " WHERE (1=1) "
        If parInProdutoFinalidade Then
            ' The consumption/asset test is checked first. If it matches, the works/services test
            ' is not evaluated.
            If clsMaterialService.EhFinalidadeProdutoMaterialConsumoBensPatrimoniais(parCdFinalidade) Then
                strSql += " AND PROD.tpMaterial <> 3"
            ElseIf clsMaterialService.EhFinalidadeProdutoObrasServicos(parCdFinalidade) Then
                strSql += " AND PROD.tpMaterial = 3"
            End If
        End If
        strSql += "   AND (PROD.inBloqueio = 0 OR PROD.inBloqueio IS NULL)"
        strSql += " ORDER BY PROD.daMaterial"

        Return strSql
    End Function

End Class 'clsMaterial
