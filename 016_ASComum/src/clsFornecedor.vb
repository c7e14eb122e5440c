' Wraps one supplier record and the queries built around it. InicializaClasse loads a row by code,
' CPF/CNPJ or foreign document into the CFornecedor container, and most read-only properties read
' fields from that row, so they assume a load has run. existeFornecedor checks for duplicates
' using nrCPFCNPJ and CampoBusca. The clsIConsulta members build a FROM/JOIN clause from the
' related objects and the stored Where. ConsultaF2 and ContaCorrente work on their own, through
' shared globals and a recordset.
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports [AS].Comum.modXLIB
Imports SULibrary

Partial Public Class clsFornecedor
    Implements clsIConsulta
    ''' <summary>
    ''' Holds the rows returned by the last InicializaClasse call. The data properties read the
    ''' current row, and EOF is based on its Count.
    ''' </summary>
    Private CFornecedor As New clsContainer
    ''' <summary>
    ''' Related objects registered through AdicionaRelacionamento. The SQL property walks them in
    ''' insertion order, and each recognised type adds its own join.
    ''' </summary>
    Private glfRelacionamentos As New clsListaObjeto
    Private glfcdFornecedor As Integer
    Private glfnrCPFCNPJ As String = ""
    ''' <summary>
    ''' Already-normalised WHERE text produced by the Where setter. SQL appends it unchanged after
    ''' all joins.
    ''' </summary>
    Private glfWhere As String = ""
    ''' <summary>
    ''' Chooses which condition montaCondicaoWhereSQLConsultaExiste builds. It starts as CPF/CNPJ
    ''' until CampoBusca is set.
    ''' </summary>
    Private glfCampoBusca As Enu_CampoBusca = Enu_CampoBusca.ENU_nrCPFCNPJ
    ''' <summary>
    ''' Both address objects are replaced only when InicializaClasse finds a row. Otherwise they
    ''' keep their earlier contents.
    ''' </summary>
    Private glfEnderecoComercial As New clsFornecedorEndereco
    Private glfEnderecoCorrespondencia As New clsFornecedorEndereco
    ''' <summary>
    ''' Construtor
    ''' </summary>
    Public Sub New(ByVal pCdFornecedor As Integer)
        MyBase.New()

        ' Loads the record at construction time by searching on the code, so the data properties
        ' can be read right away.
        InicializaClasse(pCdFornecedor, Enu_CampoBusca.ENU_cdFornecedor)
    End Sub
    ''' <summary>
    ''' Leaves the container empty. EOF is True until InicializaClasse is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Inicializa
    ''' </summary>
    Public Function InicializaClasse(ByRef parNumero As String, ByVal parTipoBusca As Enu_CampoBusca) As Boolean
        Dim glfSQL As String = ""
        ' Clears the previous result so that a failed search leaves EOF True instead of exposing
        ' the previous supplier.
        CFornecedor.DeleteAll()

        glfSQL = String.Empty
        glfSQL &= "SELECT F.*,"
        ' A missing parameter row falls back to 1 through COALESCE. So DescricaoPadrao is the
        ' company name when dsValor is 1 or absent, and the trade name for any other value.
        glfSQL &= "       CASE WHEN COALESCE(PG.dsValor, 1) = 1 THEN"
        glfSQL &= "            F.nmFornecedor"
        glfSQL &= "       ELSE F.nmFantasia END AS DescricaoPadrao"
        glfSQL &= "       , E.cdPais"
        glfSQL &= "       , E.cdUF"
        glfSQL &= "  FROM FORNECEDOR F"
        glfSQL &= "  LEFT JOIN PARAMETROSGERAIS PG"
        glfSQL &= "    ON PG.dsChave = 'inTipoConsultaFornecedor'"
        ' The inner join means a supplier with no EnderecoFornecedor row is not found here at all,
        ' even if the FORNECEDOR row exists.
        glfSQL &= "  INNER JOIN EnderecoFornecedor E "
        glfSQL &= "     ON F.cdFornecedor = E.cdFornecedor"
        glfSQL &= " WHERE "
        ' Exactly one filter is appended for the chosen search field. An enum value outside these
        ' three cases leaves the statement ending in WHERE.
        Select Case parTipoBusca
            Case Enu_CampoBusca.ENU_cdFornecedor
                glfSQL &= "F.CDFORNECEDOR = " & fugAjustaCampoSQL(parNumero, enuContainerDataType.dtaInteger, True)
            Case Enu_CampoBusca.ENU_nrCPFCNPJ
                glfSQL &= " F.NRCGCCPF = " & fugAjustaCampoSQL(parNumero, enuContainerDataType.dtaInteger, True)
            Case Enu_CampoBusca.ENU_nrDocumentoEstrangeiro
                glfSQL &= " F.nrDocumentoEstrangeiro = " & fugAjustaCampoSQL(parNumero, enuContainerDataType.dtaInteger, True)
        End Select

        CFornecedor.LoadFromSQL(glfSQL, Nothing, 0, False)
        CFornecedor.MoveFirst()

        If Not CFornecedor.EOF Then
            ' Sets nrCPFCNPJ from the loaded row: NRCGCCPF for person types 1 and 2, and the
            ' foreign document for any other type. This keeps existeFornecedor consistent with
            ' what was loaded.
            Me.cdFornecedor = CFornecedor.FieldByName("cdFornecedor").AsInteger
            Select Case CFornecedor.FieldByName("inPessoaFisicaJuridica").AsInteger
                Case 1, 2
                    Me.nrCPFCNPJ = CFornecedor.FieldByName("NRCGCCPF").AsString
                Case Else
                    Me.nrCPFCNPJ = CFornecedor.FieldByName("nrDocumentoEstrangeiro").AsString
            End Select
            ' Both addresses are loaded with the code just read, so they always belong to the same
            ' supplier as the current row.
            glfEnderecoComercial = New clsFornecedorEndereco(Me.cdFornecedor, clsFornecedorEndereco.enuTpEndereco.Comercial)
            glfEnderecoCorrespondencia = New clsFornecedorEndereco(Me.cdFornecedor, clsFornecedorEndereco.enuTpEndereco.Correspondencia)
        Else
            ' When nothing is found, the identifiers are reset but the address objects are left
            ' untouched. The function returns True in both branches, so callers must test EOF to
            ' know whether a row was found.
            Me.cdFornecedor = 0
            Me.nrCPFCNPJ = String.Empty
        End If
        Return True
    End Function
    ''' <summary>
    ''' Endereço Comercial
    ''' </summary>
    Public ReadOnly Property EnderecoComercial() As clsFornecedorEndereco
        Get
            Return glfEnderecoComercial
        End Get
    End Property
    ''' <summary>
    ''' Endereco Correspondencia
    ''' </summary>
    Public ReadOnly Property EnderecoCorrespondencia() As clsFornecedorEndereco
        Get
            Return glfEnderecoCorrespondencia
        End Get
    End Property
    ''' <summary>
    ''' Indica se não há uma leitura disponível
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            ' Count is used as a Boolean, so any nonzero row count means data is available. For
            ' example, a count of 1 gives False.
            If CFornecedor.Count Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Property cdFornecedor() As Integer
        Get
            Return glfcdFornecedor
        End Get
        Set(ByVal value As Integer)
            glfcdFornecedor = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the person type from the current row. The Integer is narrowed to Short, and the type
    ''' drives both the masking in nrCPFCNPJ_Formatado and the identifier chosen in
    ''' InicializaClasse.
    ''' </summary>
    Public ReadOnly Property Tipo_Pessoa() As Short
        Get
            Return CFornecedor.FieldByName("inPessoaFisicaJuridica").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Número do CNPJ ou CPF
    ''' </summary>
    Public Property nrCPFCNPJ() As String
        Get
            Return glfnrCPFCNPJ
        End Get
        Set(ByVal value As String)
            glfnrCPFCNPJ = value
        End Set
    End Property

    ''' <summary>
    ''' Número do CPF ou CNPJ formatado
    ''' </summary>
    Public ReadOnly Property nrCPFCNPJ_Formatado() As String
        Get
            ' Type 1 uses an 11-digit mask, so 12345678901 becomes 123.456.789-01. Type 2 uses a
            ' 14-digit mask, so 12345678000195 becomes 12.345.678/0001-95. Any other type returns
            ' the foreign document without formatting.
            Select Case Tipo_Pessoa
                Case 1
                    Return Format6(CFornecedor.FieldByName("NRCGCCPF").AsString, "000\.000\.000-00", 0, 0)
                Case 2
                    Return Format6(CFornecedor.FieldByName("NRCGCCPF").AsString, "00\.000\.000/0000-00", 0, 0)
                Case Else
                    Return CFornecedor.FieldByName("nrDocumentoEstrangeiro").AsString
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Documento Estrangeiro
    ''' </summary>
    Public ReadOnly Property nrDocumentoEstrangeiro() As String
        Get
            Return CFornecedor.FieldByName("nrDocumentoEstrangeiro").AsString
        End Get
    End Property

    ''' <summary>
    ''' Natureza de Crédito
    ''' </summary>
    Public ReadOnly Property cdNaturezaCredito() As Integer
        Get
            ' The field is read as a string and converted implicitly to Integer. If that fails,
            ' the handler shows the translated error, and Exit Property returns the default 0.
            On Error GoTo errcdNaturezaCredito
            Return CFornecedor.FieldByName("cdNaturezaCredito").AsString
errcdNaturezaCredito:
            supSMsgBox(supRetornaErroTraduzido(Err.Description, True))
            Exit Property
        End Get
    End Property

    ''' <summary>
    ''' Nome do Fornecedor
    ''' </summary>
    Public ReadOnly Property nmFornecedor() As String
        Get
            Return CFornecedor.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    Public ReadOnly Property nrInscricaoEstadual() As String
        Get
            Return CFornecedor.FieldByName("nrInscricaoEstadual").AsString
        End Get
    End Property

    ''' <summary>
    ''' Nome Fantasia do Fornecedor
    ''' </summary>
    Public ReadOnly Property nmFantasia() As String
        Get
            Return CFornecedor.FieldByName("nmFantasia").AsString
        End Get
    End Property

    ''' <summary>
    ''' Porte da Empresa do Fornecedor
    ''' </summary>
    Public ReadOnly Property cdPorteEmpresa() As Integer
        Get
            ' Same pattern as cdNaturezaCredito: an implicit string-to-Integer conversion, with a
            ' message and a 0 result on error.
            On Error GoTo errcdPorteEmpresa
            Return CFornecedor.FieldByName("cdPorteEmpresa").AsString
errcdPorteEmpresa:
            supSMsgBox(supRetornaErroTraduzido(Err.Description, True))
            Exit Property
        End Get
    End Property

    ''' <summary>
    ''' Country and UF come from the joined address row, not from FORNECEDOR.
    ''' </summary>
    Public ReadOnly Property cdPais() As Integer
        Get
            Return CFornecedor.FieldByName("cdPais").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdUF() As Integer
        Get
            Return CFornecedor.FieldByName("cdUF").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Retorna a descrição padrão de busca
    ''' </summary>
    Public ReadOnly Property DescricaoPadrao() As String
        Get
            ' A computed column from InicializaClasse that picks the company name or the trade
            ' name according to the general parameter.
            Return CFornecedor.FieldByName("DescricaoPadrao").AsString
        End Get
    End Property

    ''' <summary>
    ''' Armazena qual o campo que será utilizado para realizar a busca, podendo ser: CNPJ/CPF ou Documento Estrangeiro
    ''' Default: CNPJ/CPF
    ''' </summary>
    Public Property CampoBusca() As Enu_CampoBusca
        Get
            Return glfCampoBusca
        End Get
        Set(ByVal value As Enu_CampoBusca)
            glfCampoBusca = value
        End Set
    End Property
    ''' <summary>
    ''' Removes common mask and separator characters so that a formatted entry such as
    ''' 123.456.789-01 becomes 12345678901 before it is compared with the stored digits. On error it
    ''' shows a message, and the result keeps whatever value the last successful replace left.
    ''' </summary>
    Private Function funRemoveCaracteresEspeciais(ByVal parValor As String) As String
        Try
            funRemoveCaracteresEspeciais = parValor

            'Limpando caracteres especiais do valor
            '----------------------------------------------------------------------------------------------------------------
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ".", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ":", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "/", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "\", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "?", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "-", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "*", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ",", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ";", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "'", String.Empty)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Adiciona um relacionamento
    ''' </summary>
    ''' <param name="parObjeto">Objeto que será relacionado.  Os objetos devem ser implementados a interface clsIConsulta</param>
    Public Sub AdicionaRelacionamento(ByVal parObjeto As Object) Implements clsIConsulta.AdicionaRelacionamento
        ' Adding the same object twice leaves two entries in the list, and SQL would then emit its
        ' join twice.
        glfRelacionamentos.Adiciona(parObjeto)
    End Sub
    ''' <summary>
    ''' Verifica se existe fornecedor
    ''' </summary>
    Public Function existeFornecedor() As Boolean
        Dim locIdentificacaoFornecedor As String = ""
        ' An empty identifier makes the check return False without querying, whatever CampoBusca
        ' is.
        If nrCPFCNPJ = String.Empty Then Return False
        locIdentificacaoFornecedor = funRemoveCaracteresEspeciais(nrCPFCNPJ)
        ' The condition text starts with a space, which separates it from the trailing AND.
        ' Because AND binds tighter than OR, only the first branch of the multi-part condition is
        ' grouped with (1 = 1).
        existeFornecedor = clsSQL.ConsultaTemRegistros("SELECT F.cdFornecedor FROM FORNECEDOR F WHERE (1 = 1) AND" &
                                    montaCondicaoWhereSQLConsultaExiste(locIdentificacaoFornecedor), Nothing)
    End Function
    ''' <summary>
    ''' Monta a condição do Where
    ''' </summary>
    Private Function montaCondicaoWhereSQLConsultaExiste(ByVal locIdentificacaoFornecedor As String) As String
        montaCondicaoWhereSQLConsultaExiste = ""

        Select Case glfCampoBusca
            Case Enu_CampoBusca.ENU_cdFornecedor
                ' When searching by code, the value comes from cdFornecedor, but the nrCPFCNPJ
                ' guard in existeFornecedor still applies.
                montaCondicaoWhereSQLConsultaExiste &= " F.cdFornecedor = " & Me.cdFornecedor
            Case Enu_CampoBusca.ENU_nrCPFCNPJ, Enu_CampoBusca.ENU_nrDocumentoEstrangeiro
                ' For document searches, a match on any branch counts: the code starting with the
                ' digits, the number zero-padded by person type, or the unpadded numeric value.
                montaCondicaoWhereSQLConsultaExiste &= " F.cdFornecedor LIKE '" & locIdentificacaoFornecedor & "%'"
                montaCondicaoWhereSQLConsultaExiste &= "    OR CASE WHEN F.inPessoaFisicaJuridica = 1 THEN "
                ' Type 1 numbers are zero-padded to 11 digits and type 2 numbers to 14. This
                ' restores leading zeros lost when the value is stored as a number, so 1234567890
                ' as type 1 becomes 01234567890 and matches the prefix 0123.
                montaCondicaoWhereSQLConsultaExiste &= "                 REPLICATE('0', 11 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR)"
                montaCondicaoWhereSQLConsultaExiste &= "            WHEN inPessoaFisicaJuridica = 2 THEN"
                montaCondicaoWhereSQLConsultaExiste &= "                 REPLICATE('0', 14 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR)"
                montaCondicaoWhereSQLConsultaExiste &= "            ELSE F.nrDocumentoEstrangeiro"
                montaCondicaoWhereSQLConsultaExiste &= "       END LIKE CASE WHEN F.inPessoaFisicaJuridica IN (1, 2) THEN '" & locIdentificacaoFornecedor & "%'"
                ' Foreign documents are compared with the raw nrCPFCNPJ, not the stripped value.
                ' Single quotes are doubled so they stay inside the literal.
                montaCondicaoWhereSQLConsultaExiste &= "                ELSE '" & Replace(nrCPFCNPJ, "'", "''") & "%' END"
                montaCondicaoWhereSQLConsultaExiste &= "    OR CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR) LIKE '" & locIdentificacaoFornecedor & "%'"
        End Select
    End Function
    Private Property Relacionamentos() As clsListaObjeto Implements clsIConsulta.Relacionamentos
        Get
            Return glfRelacionamentos
        End Get
        Set(ByVal value As clsListaObjeto)
            glfRelacionamentos = value
        End Set
    End Property
    Public Sub RemoveRelacionamento(ByVal parObjeto As Object) Implements clsIConsulta.RemoveRelacionamento
        glfRelacionamentos.Remove(parObjeto)
    End Sub
    Public Sub RemoveTodosRelacionamentos() Implements clsIConsulta.RemoveTodosRelacionamentos
        glfRelacionamentos.RemoveTodos()
    End Sub
    Private ReadOnly Property SQL() As String Implements clsIConsulta.SQL
        Get
            Dim funSQL As String
            ' Stays True unless a processo licitatório relation supplies its own PorteEmpresa
            ' join. This prevents a second join using the alias P.
            Dim locInPegaPorteEmpresaDoFornecedor As Boolean = True

            funSQL = " FROM Fornecedor F"
            If Not glfRelacionamentos Is Nothing Then
                glfRelacionamentos.Primeiro()
                ' Each related object adds an INNER JOIN, so the suppliers returned must satisfy
                ' every relation at once. Members of Objeto are accessed late-bound, by name.
                Do While glfRelacionamentos.TemRegistros
                    If StrComp(TypeName6(glfRelacionamentos.Objeto), "clsProcessoLicitatorio", vbTextCompare) = 0 Then
                        locInPegaPorteEmpresaDoFornecedor = False
                        funSQL &= " INNER JOIN PROPONENTE PRO"
                        funSQL &= "    ON PRO.dtAnoProcesso = " & glfRelacionamentos.Objeto.dtAnoProcesso
                        funSQL &= "   AND PRO.cdTipoProcesso = " & glfRelacionamentos.Objeto.cdTipoProcesso
                        funSQL &= "   AND PRO.nrProcesso = " & glfRelacionamentos.Objeto.nrProcesso
                        funSQL &= "   AND PRO.cdFornecedor = F.cdFornecedor"
                        funSQL &= " INNER JOIN PorteEmpresa P"
                        ' Uses the proponent's company size for this process when one is recorded,
                        ' and falls back to the supplier's own size otherwise.
                        funSQL &= "    ON P.cdPorteEmpresa = CASE WHEN PRO.cdPorteEmpresa IS NULL THEN"
                        funSQL &= "                               F.cdPorteEmpresa"
                        funSQL &= "                          ELSE PRO.cdPorteEmpresa END"

                    ElseIf StrComp(TypeName6(glfRelacionamentos.Objeto), "clsOrgaoOficialPublicacao", vbTextCompare) = 0 Then
                        ' Grouping by cdFornecedor yields one row per supplier, so the join does
                        ' not duplicate suppliers that have several publications.
                        funSQL &= " INNER JOIN (SELECT cdFornecedor FROM OrgaoOficialPublicacao GROUP BY cdFornecedor) AS OFP"
                        funSQL &= "    ON OFP.cdFornecedor = F.cdFornecedor"

                    ElseIf StrComp(TypeName6(glfRelacionamentos.Objeto), "clsContrato", vbTextCompare) = 0 Then
                        funSQL &= " INNER JOIN (SELECT cdFornecedor"
                        funSQL &= "               FROM InstrumentoContratual"
                        funSQL &= "              WHERE tpInstrumentoContratual = 1"
                        ' On the contract object, 0 for the year and number and -1 for the
                        ' management unit mean "no filter", and that condition is omitted.
                        If glfRelacionamentos.Objeto.ano <> 0 Then
                            funSQL &= "             AND dtAnoInstrumentoContratual = " & glfRelacionamentos.Objeto.ano
                        End If
                        If glfRelacionamentos.Objeto.UnidadeGestora <> -1 Then
                            funSQL &= "             AND cdUnidadeGestora = " & glfRelacionamentos.Objeto.UnidadeGestora
                        End If
                        If glfRelacionamentos.Objeto.Numero <> 0 Then
                            funSQL &= "             AND nrInstrumentoContratual = " & glfRelacionamentos.Objeto.Numero
                        End If
                        funSQL &= "              GROUP BY cdFornecedor) AS C"
                        funSQL &= "    ON C.cdFornecedor = F.cdFornecedor"


                    ElseIf StrComp(TypeName6(glfRelacionamentos.Objeto), "clsInstrumentoContratual", vbTextCompare) = 0 Then

                        funSQL &= " INNER JOIN (SELECT cdFornecedor"
                        funSQL &= "               FROM InstrumentoContratual"
                        funSQL &= "              WHERE tpInstrumentoContratual "
                        ' When the instrument type is 0, both types 3 and 4 are accepted.
                        ' Otherwise only the given type is accepted. As above, 0 or -1 elsewhere
                        ' means no filter.
                        If glfRelacionamentos.Objeto.tpInstrumentoContratual <> 0 Then
                            funSQL &= " = " & glfRelacionamentos.Objeto.tpInstrumentoContratual
                        Else
                            funSQL &= " IN (3, 4)"
                        End If
                        If glfRelacionamentos.Objeto.dtAnoInstrumentoContratual <> 0 Then
                            funSQL &= "             AND dtAnoInstrumentoContratual = " & glfRelacionamentos.Objeto.dtAnoInstrumentoContratual
                        End If
                        If glfRelacionamentos.Objeto.nrInstrumentoContratual <> 0 Then
                            funSQL &= "             AND nrInstrumentoContratual = " & glfRelacionamentos.Objeto.nrInstrumentoContratual
                        End If
                        If glfRelacionamentos.Objeto.cdUnidadeGestora <> -1 Then
                            funSQL &= "             AND cdUnidadeGestora = " & glfRelacionamentos.Objeto.cdUnidadeGestora
                        End If
                        funSQL &= "              GROUP BY cdFornecedor) AS IC"
                        funSQL &= "    ON IC.cdFornecedor = F.cdFornecedor"

                    ElseIf StrComp(TypeName6(glfRelacionamentos.Objeto), "clsPedidoEmpenho", vbTextCompare) = 0 Then
                        funSQL &= " INNER JOIN (SELECT PE.CD_FORNECEDOR"
                        funSQL &= "             FROM PEDIDO_EMPENHO PE "
                        funSQL &= "             INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) "
                        funSQL &= "             INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) "
                        ' Always limits the results to the two order types Empenho and
                        ' Complementar. The idTipoEmpenho check below can narrow this to one of
                        ' them, while any other nonzero value leaves both.
                        funSQL &= " WHERE PETI.CODIGO IN( " & enuTipoPedidoEmpenhoNovo.Empenho & "," & enuTipoPedidoEmpenhoNovo.Complementar & ")"
                        If glfRelacionamentos.Objeto.dtAnoEmpenho <> 0 Then
                            funSQL &= " AND PE.ANO = " & glfRelacionamentos.Objeto.dtAnoEmpenho
                        End If
                        If glfRelacionamentos.Objeto.nrEmpenho <> 0 Then
                            funSQL &= " AND PE.NUMERO = " & glfRelacionamentos.Objeto.nrEmpenho
                        End If

                        If glfRelacionamentos.Objeto.idTipoEmpenho <> 0 Then
                            If glfRelacionamentos.Objeto.idTipoEmpenho = enuTipoPedidoEmpenhoNovo.Empenho Then
                                funSQL &= " AND PETI.CODIGO = " & enuTipoPedidoEmpenhoNovo.Empenho
                            ElseIf glfRelacionamentos.Objeto.idTipoEmpenho = enuTipoPedidoEmpenhoNovo.Complementar Then
                                funSQL &= " AND PETI.CODIGO = " & enuTipoPedidoEmpenhoNovo.Complementar
                            End If
                        End If

                        ' Table type 1 keeps only processes with inRegistroPreco = 0, and type 2
                        ' keeps only those with -1. The value 0 or any other value adds no filter.
                        If glfRelacionamentos.Objeto.TipoTabelaPedidoEmpenho <> 0 Then
                            If glfRelacionamentos.Objeto.TipoTabelaPedidoEmpenho = 1 Then
                                funSQL &= " AND PL.inRegistroPreco = 0"
                            ElseIf glfRelacionamentos.Objeto.TipoTabelaPedidoEmpenho = 2 Then
                                funSQL &= " AND PL.inRegistroPreco = -1"
                            End If
                        End If

                        funSQL &= " GROUP BY PE.CD_FORNECEDOR) AS E"
                        funSQL &= "    ON E.CD_FORNECEDOR = F.cdFornecedor"

                    ElseIf StrComp(TypeName6(glfRelacionamentos.Objeto), "clsAta", vbTextCompare) = 0 Then
                        funSQL &= " INNER JOIN( "
                        funSQL &= "            SELECT A.cdFornecedor "
                        funSQL &= "            FROM ATA A "
                        ' Only minutes with a positive supplier code are considered. The year and
                        ' number are applied only when they are greater than zero.
                        funSQL &= "            WHERE A.CDFORNECEDOR > 0 "
                        If glfRelacionamentos.Objeto.dtAno > 0 Then
                            funSQL &= "          AND A.dtAnoAta = " & glfRelacionamentos.Objeto.dtAno
                        End If
                        If glfRelacionamentos.Objeto.nrAta > 0 Then
                            funSQL &= " AND      A.nrAta = " & glfRelacionamentos.Objeto.nrAta
                        End If
                        funSQL &= " GROUP BY A.cdFornecedor) AS ATA "
                        funSQL &= " On ATA.cdFornecedor = F.cdFornecedor "
                    End If
                    glfRelacionamentos.Proximo()
                Loop
            End If
            ' The default size join uses the supplier's own cdPorteEmpresa. As an inner join, it
            ' drops suppliers without a matching PorteEmpresa row.
            If locInPegaPorteEmpresaDoFornecedor Then
                funSQL &= " INNER JOIN PorteEmpresa P"
                funSQL &= "    ON P.cdPorteEmpresa = F.cdPorteEmpresa"
            End If

            If glfWhere <> String.Empty Then funSQL &= glfWhere

            ' The result starts at FROM, so callers supply their own SELECT list, which can
            ' reference F, P and the join aliases.
            SQL = funSQL
        End Get
    End Property

    Public Property Where() As String Implements clsIConsulta.Where
        Get
            Return glfWhere
        End Get
        Set(ByVal value As String)
            ' The stored value is whatever fugRetornaClausulaWhere returns for the given text and
            ' the WHERE keyword, and SQL appends it verbatim.
            glfWhere = fugRetornaClausulaWhere(value, "WHERE")
        End Set
    End Property

    ''' <summary>
    ''' Prepares the shared lookup globals (title, return field, column widths, fields, headers,
    ''' connection and query) and then opens the generic lookup on parForm.
    ''' </summary>
    Public Sub ConsultaF2(ByVal parForm As Object)
        Dim locCampo As String

        glbTituloConsulta = "Fornecedor"
        glbRetorno = "cdFornecedor"
        ' Four space-separated widths, matched in order with the four fields listed in glbCampo
        ' and the four headers in glbNomeColunas.
        glbTamanhoColunas = "8 23 40 40"
        glbCampo = "cdFornecedor numCGCCPF nmFornecedor nmFantasia"
        Dim locDocumento As String = "CNPJ/CPF"

        ' The document column header mentions foreign documents except when the configured UF is
        ' PR. Only the header changes, not the query.
        If glbPrefeitura.UF <> enuUF.PR Then
            locDocumento &= "/Doc. Estrangeiro"
        End If
        glbNomeColunas = "[Código] [" & locDocumento & "] [Razão Social] [Nome Fantasia]"

        glbConnect = glbDataBaseODBC.Connect

        glbSQL = String.Empty
        glbSQL &= " SELECT F.cdFornecedor,"
        glbSQL &= "        CASE F.inPessoaFisicaJuridica"
        ' Formats the number in SQL for the grid. For type 1, it pads to 11 digits and slices
        ' 3-3-3-2, so 1234567890 becomes 012.345.678-90. Type 2 pads to 14 digits and slices
        ' 2-3-3-4-2.
        glbSQL &= "        WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 3)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST (ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 4, 3)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 7, 3)"
        glbSQL &= "                      + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 10, 2)"
        glbSQL &= "        WHEN '2' THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 2)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 3, 3)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 6, 3)"
        glbSQL &= "                      + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 9, 4)"
        glbSQL &= "                      + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 13, 2)"
        glbSQL &= "        ELSE F.nrDocumentoEstrangeiro END AS numCGCCPF,"
        glbSQL &= "        F.nmFornecedor,"
        glbSQL &= "        F.nmFantasia"
        glbSQL &= " FROM Fornecedor F"
        glbSQL &= " ORDER BY F.nmFornecedor"
        ' Maps the stored parameter to the initial search column: 0 gives the trade name, 1 the
        ' company name, 2 the document. Any other value leaves the column empty.
        Select Case funLeParametro("inTipoConsultaFornecedor")
            Case "0"
                locCampo = "nmFantasia"
            Case "1"
                locCampo = "nmFornecedor"
            Case "2"
                locCampo = "numCGCCPF"
            Case Else
                locCampo = String.Empty
        End Select
        sugConsultaTabelaAS(parForm, Nothing, 11910, Nothing, "", "", locCampo, False, "", False)
    End Sub

    ''' <summary>
    ''' Retorna a conta corrente em formatação padrão
    ''' </summary>
    Public Function ContaCorrente() As String
        ' Builds a one-line description of the supplier's default bank account, using the code set
        ' by InicializaClasse or by the cdFornecedor property.
        Dim locRst As DAORecordset, locStr As String = String.Empty, locContaBancaria As String = String.Empty

        On Error GoTo errContaCorrente

        ' Only the account flagged inPadrao = -1 is read, joined to its bank and branch. If the
        ' recordset cannot be created, the result is an empty string.
        If Not supCreateRecordset("SELECT ContaCorrenteFornecedor.cdBanco, Banco.nmBanco, " & _
                              " ContaCorrenteFornecedor.cdAgencia , ContaCorrenteFornecedor.dgAgencia, " & _
                              " Agencia.nmAgencia, ContaCorrenteFornecedor.cdContaCorrente, " & _
                              " ContaCorrenteFornecedor.dgContaCorrente " & _
                              " FROM Agencia, Banco, ContaCorrenteFornecedor " & _
                              " WHERE Agencia.cdBanco = Banco.cdBanco" & _
                              " AND Agencia.dgAgencia = ContaCorrenteFornecedor.dgAgencia" & _
                              " AND Agencia.cdAgencia = ContaCorrenteFornecedor.cdAgencia" & _
                              " AND Agencia.cdBanco = ContaCorrenteFornecedor.cdBanco" & _
                              " AND ContaCorrenteFornecedor.cdFornecedor=" & glfcdFornecedor & _
                              " AND ContaCorrenteFornecedor.inPadrao=-1", 0, glbDatabase, glbDataBaseODBC, _
                              TipoRecordset.snpDynaset, glbPlataforma, locRst) Then ContaCorrente = String.Empty : Exit Function

        ' With cdBanco 1, nmBanco X, branch 1234-5 named Y and account 98765-4, the result is
        ' "Banco 1-X Ag. 1234-5 Y C/C 98765-4". When there is no row, it returns the "not
        ' registered" text instead.
        If Not locRst.EOF Then
            locStr = "Banco " & locRst![cdBanco].Value
            locStr &= "-" & locRst![nmBanco].Value
            locStr &= " Ag. " & locRst![cdAgencia].Value
            locStr &= "-" & locRst![dgAgencia].Value
            locStr &= " " & locRst![nmAgencia].Value
            locStr &= " C/C " & locRst![cdContaCorrente].Value
            locStr &= "-" & locRst![dgContaCorrente].Value

        Else
            locStr = "Sem conta-corrente cadastrada"
        End If
        locRst.Close()
        ContaCorrente = locStr

' Normal completion also reaches this label, and in that case Err.Number is 0, so a message
' appears only when an error jumped here.
errContaCorrente:
        If Err.Number Then
            supSMsgBox(supRetornaErroTraduzido(Err.Description, True), vbCritical)
        End If
        Exit Function
    End Function

End Class
