' Loads one supplier record and exposes its columns, addresses and contacts, and builds the SQL
' behind the supplier lookup grids and existence checks. InicializaClasse fills the CFornecedor
' container and rebuilds the address and contact objects. Almost every read-only property then
' reads a column from that container's current row, so each reflects the last load. The private
' SQL property assembles a FROM clause from the related objects added through
' AdicionaRelacionamento and from the clause stored by Where, and Consulta and Existe both append
' their own columns and conditions to it. Existe and existeFornecedor search by nrCPFCNPJ or
' cdFornecedor according to CampoBusca, and a selection in Consulta or a single match in Existe
' reloads the instance by supplier code.
#Region "Options"
Option Strict Off
Option Explicit On
#End Region

Imports SULibrary
Imports [AS].Comum

''' <summary>
''' Lookup object for suppliers. The clsIConsulta members (Consulta, Existe, SQL, Where and the
''' relationship list) let generic screens search suppliers filtered by related entities, while the
''' remaining members read the loaded record.
''' </summary>
Public Class clsFornecedor
    Implements Global.AS.Comum.clsIConsulta
    '-----<Declarações>----------------------------------------------------------
    Private CFornecedor As New SULibrary.clsContainer
    ''' <summary>
    ''' Related objects whose runtime type names decide which extra joins the SQL property adds.
    ''' AdicionaRelacionamento fills it and RemoveTodosRelacionamentos empties it.
    ''' </summary>
    Private glfRelacionamentos As New Global.AS.Comum.clsListaObjeto
    ''' <summary>
    ''' Supplier code set by InicializaClasse, or 0 when nothing was found. ContasCorrentes and
    ''' ContaCorrente filter by this field directly.
    ''' </summary>
    Private glfcdFornecedor As Int32
    ''' <summary>
    ''' Identification value. InicializaClasse writes it for individual and company suppliers, and
    ''' Existe and existeFornecedor read it as the search text.
    ''' </summary>
    Private glfnrCPFCNPJ As String = ""
    ''' <summary>
    ''' Extra clause appended last by the SQL property. Existe checks whether it is empty to choose
    ''' between AND and WHERE.
    ''' </summary>
    Private glfWhere As String = ""
    ''' <summary>
    ''' Chooses the condition built by Existe and montaCondicaoWhereSQLConsultaExiste; it starts as
    ''' the CPF/CNPJ search.
    ''' </summary>
    Private glfCampoBusca As Enu_CampoBusca = Enu_CampoBusca.ENU_nrCPFCNPJ
    ''' <summary>
    ''' Address and contact objects start as empty instances. Each InicializaClasse that finds a row
    ''' replaces all seven with objects built for the loaded supplier code, and a search with no
    ''' match leaves the previous instances in place.
    ''' </summary>
    Public glfEnderecoComercial As New Global.AS.Comum.clsFornecedorEndereco
    Public glfEnderecoCorrespondencia As New Global.AS.Comum.clsFornecedorEndereco
    Public glfContatoEmail As New Global.AS.Comum.clsFornecedorContato
    Public glfContatoFax As New Global.AS.Comum.clsFornecedorContato
    Public glfContatoTelefone As New Global.AS.Comum.clsFornecedorContato
    Public glfContatoSite As New Global.AS.Comum.clsFornecedorContato
    Public glfContatoOutros As New Global.AS.Comum.clsFornecedorContato

    '-----<Construtor>------------------------------------------------------------

    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    '''<param name="pCdFornecedor">Codigo do fornecedor</param>
    Public Sub New(ByVal pCdFornecedor As Integer)
        ' Loads the supplier immediately by code; the Integer is converted to the String
        ' parameter, which Option Strict Off allows.
        Call InicializaClasse(pCdFornecedor, Enu_CampoBusca.ENU_cdFornecedor)
    End Sub

    ''' <summary>
    ''' Construtor padrão sem parametro
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads the supplier matching parNumero in the column picked by parTipoBusca, then copies code
    ''' and identification into fields and rebuilds the address and contact objects. The result is
    ''' True whenever no exception escapes, whether or not a row was found, so callers must test EOF
    ''' or cdFornecedor instead.
    ''' </summary>
    Public Function InicializaClasse(ByRef parNumero As String, ByVal parTipoBusca As Enu_CampoBusca) As Boolean
        Dim locSQL As String = ""

        ' Emptied first so that a search that finds nothing leaves EOF true instead of showing the
        ' previous supplier's row.
        CFornecedor.DeleteAll()

        locSQL = String.Empty

            locSQL &= "SELECT F.*,"
            ' DescricaoPadrao follows the general parameter inTipoConsultaFornecedor. Value 1, or
            ' a missing parameter row (COALESCE gives 1), selects nmFornecedor; any other value
            ' selects nmFantasia. The LEFT JOIN keeps the supplier when the parameter row is
            ' absent.
            locSQL &= "       CASE WHEN COALESCE(PG.dsValor, 1) = 1 THEN"
            locSQL &= "            F.nmFornecedor"
            locSQL &= "       ELSE F.nmFantasia END AS DescricaoPadrao"
            locSQL &= "       , E.cdPais"
            locSQL &= "       , E.cdUF"
            locSQL &= "  FROM FORNECEDOR F"
            locSQL &= "  LEFT JOIN PARAMETROSGERAIS PG"
            locSQL &= "    ON PG.dsChave = 'inTipoConsultaFornecedor'"
            ' Because of the INNER JOIN, a supplier with no EnderecoFornecedor row is not loaded
            ' at all. With several address rows the container holds several rows, and MoveFirst
            ' below makes the first one current, which supplies cdPais and cdUF.
            locSQL &= "  INNER JOIN EnderecoFornecedor E "
            locSQL &= "     ON F.cdFornecedor = E.cdFornecedor"
            locSQL &= " WHERE "

        Select Case parTipoBusca
            Case Enu_CampoBusca.ENU_cdFornecedor
                ' The search value goes through fugAjustaCampoSQL as a number in all three search
                ' columns, including the foreign document.
                locSQL &= "F.CDFORNECEDOR = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(parNumero, SULibrary.enuContainerDataType.DataTypeNumber, True)

            Case Enu_CampoBusca.ENU_nrCPFCNPJ
                locSQL &= " F.NRCGCCPF = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(parNumero, SULibrary.enuContainerDataType.DataTypeNumber, True)
            Case Enu_CampoBusca.ENU_nrDocumentoEstrangeiro
                locSQL &= " F.nrDocumentoEstrangeiro = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(parNumero, SULibrary.enuContainerDataType.DataTypeNumber, True)
        End Select

        CFornecedor.LoadFromSQL(locSQL, Nothing, 0, False)

        CFornecedor.MoveFirst()
        If Not CFornecedor.EOF Then
            Me.cdFornecedor = CFornecedor.FieldByName("cdFornecedor").AsInteger

            ' Only individual and company suppliers copy NRCGCCPF into nrCPFCNPJ. For any other
            ' type the field keeps whatever value it held before this call.
            Select Case CFornecedor.FieldByName("inPessoaFisicaJuridica").AsInteger
                Case Global.AS.Comum.enuTipoPessoa.PessoaJuridica, Global.AS.Comum.enuTipoPessoa.PessoaFisica
                    Me.nrCPFCNPJ = CFornecedor.FieldByName("NRCGCCPF").AsString
            End Select
            ' Address and contact objects are keyed by the code just read, so cdFornecedor must be
            ' assigned before these lines.
            Me.glfEnderecoComercial = New Global.AS.Comum.clsFornecedorEndereco(Me.cdFornecedor, Global.AS.Comum.clsFornecedorEndereco.enuTpEndereco.ENU_EnderecoComercial)
            Me.glfEnderecoCorrespondencia = New Global.AS.Comum.clsFornecedorEndereco(Me.cdFornecedor, Global.AS.Comum.clsFornecedorEndereco.enuTpEndereco.ENU_EnderecoCorrespondencia)
            Me.glfContatoEmail = New Global.AS.Comum.clsFornecedorContato(Me.cdFornecedor, Global.AS.Comum.clsFornecedorContato.enuTipoContato.CTT_EMail)
            Me.glfContatoFax = New Global.AS.Comum.clsFornecedorContato(Me.cdFornecedor, Global.AS.Comum.clsFornecedorContato.enuTipoContato.CTT_Fax)
            Me.glfContatoTelefone = New Global.AS.Comum.clsFornecedorContato(Me.cdFornecedor, Global.AS.Comum.clsFornecedorContato.enuTipoContato.CTT_Telefone)
            Me.glfContatoSite = New Global.AS.Comum.clsFornecedorContato(Me.cdFornecedor, Global.AS.Comum.clsFornecedorContato.enuTipoContato.CTT_Site)
            Me.glfContatoOutros = New Global.AS.Comum.clsFornecedorContato(Me.cdFornecedor, Global.AS.Comum.clsFornecedorContato.enuTipoContato.CTT_Outros)


        Else
            ' No match: code and identification are cleared, but the address and contact objects
            ' from any earlier load are kept.
            Me.cdFornecedor = 0
            Me.nrCPFCNPJ = String.Empty
        End If

        InicializaClasse = True

    End Function

    '-----<Propriedades>---------------------------------------------------------

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorEndereco para o Endereço Comercial.
    ''' </summary>
    Public ReadOnly Property EnderecoComercial() As Global.AS.Comum.clsFornecedorEndereco
        Get
            EnderecoComercial = Me.glfEnderecoComercial
        End Get
    End Property

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorEndereco para o Endereço de Correspondência.
    ''' </summary>
    Public ReadOnly Property EnderecoCorrespondencia() As Global.AS.Comum.clsFornecedorEndereco
        Get
            EnderecoCorrespondencia = Me.glfEnderecoCorrespondencia
        End Get
    End Property

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorContato para o Fax de Contato.
    ''' </summary>
    Public ReadOnly Property ContatoFax() As Global.AS.Comum.clsFornecedorContato
        Get
            ContatoFax = Me.glfContatoFax
        End Get
    End Property

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorContato para o E-mail de Contato.
    ''' </summary>
    Public ReadOnly Property ContatoEmail() As Global.AS.Comum.clsFornecedorContato
        Get
            ContatoEmail = Me.glfContatoEmail
        End Get
    End Property

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorContato para o Site de Contato.
    ''' </summary>
    Public ReadOnly Property ContatoSite() As Global.AS.Comum.clsFornecedorContato
        Get
            ContatoSite = Me.glfContatoSite
        End Get
    End Property

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorContato para o Outros de Contato.
    ''' </summary>
    Public ReadOnly Property ContatoOutros() As Global.AS.Comum.clsFornecedorContato
        Get
            ContatoOutros = Me.glfContatoOutros
        End Get
    End Property

    ''' <summary>
    ''' Retorna uma instancia da classe clsFornecedorContato para o Telefone de Contato.
    ''' </summary>
    Public ReadOnly Property ContatoTelefone() As Global.AS.Comum.clsFornecedorContato
        Get
            ContatoTelefone = Me.glfContatoTelefone
        End Get
    End Property


    ''' <summary>
    ''' Verifica se o container está vazio
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            ' True before any load and after a search with no match, because InicializaClasse
            ' clears the container first.
            EOF = (CFornecedor.Count = 0)
        End Get
    End Property

    ''' <summary>
    ''' Código do fornecedor
    ''' </summary>
    Public Property cdFornecedor() As Integer
        Get
            ' Setting it only changes the stored code and nothing is reloaded. ContasCorrentes,
            ' ContaCorrente and a code search in Existe use the new value.
            cdFornecedor = Me.glfcdFornecedor
        End Get
        Set(ByVal pCdFornecedor As Integer)
            Me.glfcdFornecedor = pCdFornecedor
        End Set
    End Property

    ''' <summary>
    ''' Tipo da pessoa
    ''' </summary>
    Public ReadOnly Property Tipo_Pessoa() As Short
        Get
            ' Read from the loaded row as Integer and narrowed to Short; nrCPFCNPJ_Formatado
            ' switches on it.
            Tipo_Pessoa = CFornecedor.FieldByName("inPessoaFisicaJuridica").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Numero de identificação do fornecedor
    ''' </summary>
    Public Property nrCPFCNPJ() As String
        Get
            ' Unlike most properties this reads a field, not a container column, so it can hold a
            ' search value set by the caller before Existe or existeFornecedor runs.
            nrCPFCNPJ = glfnrCPFCNPJ
        End Get
        Set(ByVal Value As String)
            Me.glfnrCPFCNPJ = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero de identificação do fornecedor formatado
    ''' </summary>
    Public ReadOnly Property nrCPFCNPJ_Formatado() As String
        Get
            ' Masks the raw NRCGCCPF column, not the nrCPFCNPJ field. Individuals get 11 digit
            ' positions grouped 3.3.3-2, companies 14 grouped 2.3.3/4-2, and any other type shows
            ' the foreign document number unformatted.
            Select Case Me.Tipo_Pessoa
                Case Global.AS.Comum.enuTipoPessoa.PessoaFisica
                    nrCPFCNPJ_Formatado = VBLibrary.VB6Methods.Format6(CFornecedor.FieldByName("NRCGCCPF").AsString, "000\.000\.000-00", 0, 0)
                Case Global.AS.Comum.enuTipoPessoa.PessoaJuridica
                    nrCPFCNPJ_Formatado = VBLibrary.VB6Methods.Format6(CFornecedor.FieldByName("NRCGCCPF").AsString, "00\.000\.000/0000-00", 0, 0)
                Case Else
                    nrCPFCNPJ_Formatado = CFornecedor.FieldByName("nrDocumentoEstrangeiro").AsString
            End Select
        End Get
    End Property

    Public ReadOnly Property nrDocumentoEstrangeiro() As String
        Get
            ' Read from the loaded row; nrCPFCNPJ_Formatado shows this value for suppliers that
            ' are neither individuals nor companies.
            nrDocumentoEstrangeiro = CFornecedor.FieldByName("nrDocumentoEstrangeiro").AsString
        End Get
    End Property

    ''' <summary>
    ''' Código da natureza do credito
    ''' </summary>
    Public ReadOnly Property cdNaturezaCredito() As Integer
        Get
            cdNaturezaCredito = CFornecedor.FieldByName("cdNaturezaCredito").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Nome do fornecedor 
    ''' </summary>
    Public ReadOnly Property nmFornecedor() As String
        Get
            nmFornecedor = CFornecedor.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    ''' <summary>
    ''' Numero da inscrição estadual
    ''' </summary>
    Public ReadOnly Property nrInscricaoEstadual() As String
        Get
            nrInscricaoEstadual = CFornecedor.FieldByName("nrInscricaoEstadual").AsString
        End Get
    End Property

    ''' <summary>
    ''' Numero da inscrição no município
    ''' </summary>
    Public ReadOnly Property nrInscricaoMunicipal() As String
        Get
            nrInscricaoMunicipal = CFornecedor.FieldByName("nrInscricaoMunicipal").AsString
        End Get
    End Property

    ''' <summary>
    ''' Nome fantasia
    ''' </summary>
    Public ReadOnly Property nmFantasia() As String
        Get
            nmFantasia = CFornecedor.FieldByName("nmFantasia").AsString
        End Get
    End Property

    ''' <summary>
    ''' Porte empresarial
    ''' </summary>
    Public ReadOnly Property cdPorteEmpresa() As Integer
        Get
            ' The column is read as a String and converted to Integer on return, which Option
            ' Strict Off allows. A non-numeric value fails that conversion.
            cdPorteEmpresa = CFornecedor.FieldByName("cdPorteEmpresa").AsString
        End Get
    End Property

    ''' <summary>
    ''' Codigo do pais
    ''' </summary>
    Public ReadOnly Property cdPais() As Integer
        Get
            ' cdPais and cdUF come from the joined EnderecoFornecedor row, not from the Fornecedor
            ' table.
            cdPais = CFornecedor.FieldByName("cdPais").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' number pis
    ''' </summary>
    Public ReadOnly Property nrPis() As Decimal
        Get
            ' Read through AsCurrency into a Decimal.
            nrPis = CFornecedor.FieldByName("nrPISPASEP").AsCurrency
        End Get
    End Property

    ''' <summary>
    ''' number da carteira de identificação da previdecia social
    ''' </summary>
    Public ReadOnly Property nrCIINSS() As String
        Get
            nrCIINSS = CFornecedor.FieldByName("nrCIINSS").AsString
        End Get
    End Property

    ''' <summary>
    ''' Unidade federativa da empresa
    ''' </summary>
    Public ReadOnly Property cdUF() As Integer
        Get
            cdUF = CFornecedor.FieldByName("cdUF").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Codigo do grupo do cargo
    ''' </summary>
    Public ReadOnly Property CodigoCboCargo() As Integer
        Get
            ' Reads column cdGrupoCbo.
            CodigoCboCargo = CFornecedor.FieldByName("cdGrupoCbo").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Codigo do Tipo da Fornecimento
    ''' </summary>
    Public ReadOnly Property inTipoFornecimento() As Integer
        Get
            inTipoFornecimento = CFornecedor.FieldByName("inTipoFornecimento").AsInteger
        End Get
    End Property

    Public ReadOnly Property DescricaoPadrao() As String
        Get
            ' Not a table column: the value exists only because InicializaClasse's SELECT computes
            ' it, so any other loading query would have to produce it too.
            Return CFornecedor.FieldByName("DescricaoPadrao").AsString
        End Get
    End Property

    '------------------------------------------------------------------------------
    Public Property CampoBusca() As Enu_CampoBusca
        Get
            ' Only Existe and montaCondicaoWhereSQLConsultaExiste read this; InicializaClasse
            ' takes its search column as a parameter instead.
            Return glfCampoBusca
        End Get
        Set(ByVal value As Enu_CampoBusca)
            glfCampoBusca = value
        End Set
    End Property


    '-----<Método>---------------------------------------------------------------
    ''' <summary>
    ''' Remove caracteres especiais
    ''' </summary>
    ''' <param name="parValor">Valor a ser processado</param>
    ''' <returns>Valor tratado</returns>
    Private Function funRemoveCaracteresEspeciais(ByVal parValor As String) As String

        ' Strips ten punctuation characters one after another so a formatted value can be compared
        ' with stored digits; for example "12.345.678/0001-90" becomes "12345678000190". Letters
        ' and spaces are kept. On an exception the message box is shown and the function returns
        ' whatever was assigned last.
        Try
            funRemoveCaracteresEspeciais = parValor

            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ".", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ":", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "/", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "\", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "?", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "-", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "*", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ",", String.Empty)
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, ";", String.Empty)
            ' With the single quote removed, the stripped value can sit inside the quoted LIKE
            ' literals built later without ending them.
            funRemoveCaracteresEspeciais = Replace(funRemoveCaracteresEspeciais, "'", String.Empty)

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBox.ENU_vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Adiciona o objeto parObjeto a coleção de relacionamentos.
    ''' </summary>
    ''' <param name="parObjeto">Objeto que se está adicionando a coleção de relacionamentos.</param>
    Public Sub AdicionaRelacionamento(ByVal parObjeto As Object) Implements Global.AS.Comum.clsIConsulta.AdicionaRelacionamento
        ' Each added object changes the joins produced the next time the SQL property is read.
        Call glfRelacionamentos.Adiciona(parObjeto)
    End Sub

    ''' <summary>
    ''' Consulta os fornecedores disponíveis e, se o usuário selecionar algum, retorna True. Se objeto a 
    ''' ser consultado ainda não foi cadastrado, o método retornará a opção de fazê-lo.
    ''' </summary>
    ''' <param name="parForm">Formulário onde será mostrada a lista de usuários a ser consultados.</param>
    ''' <param name="parValorFiltro">Valor informado para a pesquisa que irá preencher o campo de fltro.</param>
    ''' <param name="parExibeCadastraNovo">Identifica se a tela deve exibir um botão para cadastrar um novo item.</param>
    ''' <param name="parMensagemInclusaoNovoRegistro">Permite especificar uma mensagem diferente da padrão.</param>
    ''' <returns>True se o usuário fez a seleção.</returns>

    Public Function Consulta(ByVal parForm As Object, _
                    Optional ByVal parValorFiltro As String = Nothing, _
                    Optional ByVal parExibeCadastraNovo As Boolean = True, _
                    Optional ByVal parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean Implements Global.AS.Comum.clsIConsulta.Consulta
        ' Fills the shared glb* globals that describe the lookup grid and runs it through
        ' sugConsultaTabelaAS. When a row is chosen, this instance is reloaded by that row's code.
        ' Returns False when nothing was chosen or an error was shown.
        Dim locFormCadastro As Func(Of VBLibrary.VB6Form)
        Dim locTextoMenu As String, locNomeMenu As String
        Dim locFiltros As Torravo.AS.clsAS_FiltrosColuna = Nothing
        Dim locParametroTipoConsultaFornecedor As String, locOrderBy As String
        Dim locTextoColunaCnpjCpfDocuemntoEstrangeiro As String = ""

        Try
            Consulta = False

            glbTituloConsulta = "Fornecedor"
            glbRetorno = "cdFornecedor"
            ' Widths, field names and header names are space-separated lists in the same order,
            ' five columns here. Adding a column means extending all three lists; headers are
            ' bracketed so they may contain spaces.
            glbTamanhoColunas = "8 23 40 40 10"
            glbCampo = "cdFornecedor numCGCCPF nmFornecedor nmFantasia nmPorteEmpresa"

            locTextoColunaCnpjCpfDocuemntoEstrangeiro = "CNPJ/CPF"

            ' The header mentions foreign documents outside RJ; the SQL column is the same in both
            ' cases.
            If glbPrefeitura.UF <> enuUF.UF_RJ Then
                locTextoColunaCnpjCpfDocuemntoEstrangeiro &= "/Doc. Estrangeiro"
            End If

            glbNomeColunas = "[Código] [" & locTextoColunaCnpjCpfDocuemntoEstrangeiro & "] [Razão Social] [Nome Fantasia] [Porte da Empresa]"

            glbConnect = glbDataBaseODBC.Connect

            glbSQL = String.Empty

            glbSQL &= " SELECT F.cdFornecedor,"

            ' lista 1) cpf 2) cnpj, senão documento estrangeiro
            glbSQL &= "        CASE F.inPessoaFisicaJuridica"
            ' For individuals (type '1') the number is cast to BIGINT, left-padded with zeros to
            ' 11 characters and cut into 3.3.3-2. For example, 1234567890 gets one zero, giving
            ' '01234567890' and then '012.345.678-90'.
            glbSQL &= "        WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
            glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 3)"
            glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
            glbSQL &= "                      + CAST (ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 4, 3)"
            glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
            glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 7, 3)"
            glbSQL &= "                      + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
            glbSQL &= "                      + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 10, 2)"
            ' Companies (type '2') are padded to 14 characters and cut at positions 1, 3, 6, 9 and
            ' 13 into 2.3.3/4-2; for example 12345678000190 gives '12.345.678/0001-90'. Other
            ' types show nrDocumentoEstrangeiro as stored.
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
            glbSQL &= "        F.nmFantasia,"
            ' The alias P must come from the SQL property; both of its paths join PorteEmpresa as
            ' P.
            glbSQL &= "        P.nmPorteEmpresa"

            ' Appends FROM, the joins for the related objects and the Where clause, so the grid
            ' lists only suppliers tied to them.
            glbSQL &= Me.SQL

            glbSQL &= "  ORDER BY F.nmFornecedor"

            ' A Nothing string compares equal to String.Empty in Visual Basic, so omitting
            ' parValorFiltro adds no filter. When given, the value is applied with Like to both
            ' the code column and the formatted number column.
            If parValorFiltro <> String.Empty Then
                locFiltros = New Torravo.AS.clsAS_FiltrosColuna()
                Call locFiltros.AdicionaColunaExt("cdFornecedor", SULibrary.enuContainerComparisonOperator.ComparisonO_Like, parValorFiltro)
                Call locFiltros.AdicionaColunaExt("numCGCCPF", SULibrary.enuContainerComparisonOperator.ComparisonO_Like, parValorFiltro)
            End If

            If parExibeCadastraNovo = True Then
                ' The form is created by reflection only when the lambda is invoked. Type.GetType
                ' is called with throwOnError and ignoreCase both True, so a type that cannot be
                ' resolved raises an exception at that moment.
                locFormCadastro = Function() CType(Activator.CreateInstance(Type.GetType("Torravo.LC.frmCadastroFornecedor,LCPROCES", True, True)), VBLibrary.VB6Form)
                locTextoMenu = "Cadastra Novo Fornecedor (Ctrl+T)"
                locNomeMenu = "mnuGerCadFornec"
            Else
                locFormCadastro = Nothing
                locTextoMenu = String.Empty
                locNomeMenu = String.Empty
            End If

            locParametroTipoConsultaFornecedor = Global.AS.Comum.modXLIB.funLeParametro("inTipoConsultaFornecedor")
            locOrderBy = String.Empty

            ' Same parameter as DescricaoPadrao. 0 orders the grid by nmFantasia, 1 by
            ' nmFornecedor and 2 by the formatted number. Any other value leaves locOrderBy empty,
            ' and it is handed to sugConsultaTabelaAS as is.
            Select Case locParametroTipoConsultaFornecedor
                Case "0"
                    locOrderBy = "nmFantasia"
                Case "1"
                    locOrderBy = "nmFornecedor"
                Case "2"
                    locOrderBy = "numCGCCPF"
                Case Else
            End Select

            Global.AS.Comum.modXLIB.sugConsultaTabelaAS(parForm, locFiltros, 11910, locFormCadastro, locTextoMenu, locNomeMenu, locOrderBy, False, parMensagemInclusaoNovoRegistro, False)

            locFiltros = Nothing

            ' A non-empty glbItemSelect after the grid returns counts as a selection.
            ' supRetiraRetorno runs before that value is used as the supplier code to reload this
            ' instance.
            If glbItemSelect <> String.Empty Then
                Call supRetiraRetorno()
                Call InicializaClasse(glbItemSelect, Enu_CampoBusca.ENU_cdFornecedor)
                Consulta = True
            End If

        Catch excecao As Exception
            ' Errors are shown in a message box, and the function keeps the False assigned at the
            ' start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBox.ENU_vbCritical)
            locFiltros = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Looks for suppliers matching the current search value and reports none, one or several; on
    ''' exactly one it reloads this instance by that supplier's code. parMensagem is set once before
    ''' the search and not changed afterwards.
    ''' </summary>
    Public Function Existe(ByRef parMensagem As String) As Global.AS.Comum.enuTipoRetornoConsulta Implements Global.AS.Comum.clsIConsulta.Existe
        Dim locrst As VBLibrary.DAORecordset
        Dim SQL As String = ""
        Dim locCPFCNPJSemFormatacao As String = ""

        Try
            Existe = Global.AS.Comum.enuTipoRetornoConsulta.NaoLocalizado
            parMensagem = "Fornecedor não cadastrado."

            ' Two forms of the search value are used. Digits without punctuation serve the number
            ' comparisons. nrCPFCNPJ itself, with quotes removed, serves the foreign-document
            ' comparison, and this rewrites the property.
            locCPFCNPJSemFormatacao = funRemoveCaracteresEspeciais(nrCPFCNPJ)

            nrCPFCNPJ = Replace(nrCPFCNPJ, "'", "")

            SQL &= "SELECT F.cdFornecedor"
            SQL &= Me.SQL

            ' Me.SQL ends with the stored Where clause when there is one, so the search condition
            ' must join it with AND instead of starting a new WHERE.
            SQL &= If(glfWhere <> String.Empty, " AND", " WHERE")

            Select Case glfCampoBusca

                Case Enu_CampoBusca.ENU_cdFornecedor
                    SQL &= " F.cdFornecedor = " & Me.cdFornecedor

                Case Enu_CampoBusca.ENU_nrCPFCNPJ, Enu_CampoBusca.ENU_nrDocumentoEstrangeiro
                    ' Three prefix tests are joined by OR: the code starts with the digits, the
                    ' zero-padded CPF (11) or CNPJ (14) starts with them, or the unpadded number
                    ' does. For example, input '012.345' becomes '012345', which matches the
                    ' padded CPF '01234567890' but not the bare 1234567890. Foreign-document
                    ' suppliers compare their document with the quote-stripped raw input.
                    SQL &= " (F.cdFornecedor LIKE '" & locCPFCNPJSemFormatacao & "%'"

                    SQL &= "    OR CASE WHEN F.inPessoaFisicaJuridica = 1 THEN "
                    SQL &= "                 REPLICATE('0', 11 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR)"
                    SQL &= "            WHEN inPessoaFisicaJuridica = 2 THEN"
                    SQL &= "                 REPLICATE('0', 14 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR)"
                    SQL &= "            ELSE F.nrDocumentoEstrangeiro"
                    SQL &= "       END LIKE CASE WHEN F.inPessoaFisicaJuridica IN (1, 2) THEN '" & locCPFCNPJSemFormatacao & "%'"
                    SQL &= "                ELSE '" & nrCPFCNPJ & "%' END"
                    SQL &= "    OR CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR) LIKE '" & locCPFCNPJSemFormatacao & "%')"
            End Select

            ' If the recordset cannot be opened the function leaves with NaoLocalizado.
            If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, AS_OPEN_STATIC, glbPlataforma, locrst) Then Exit Function

            If Not locrst.EOF Then

                ' RecordCount on this static recordset decides the outcome, and only the unique
                ' case reloads the instance.
                If locrst.RecordCount = 1 Then
                    Call Me.InicializaClasse(VBLibrary.VB6SpecialMethods.ByVal6(locrst!cdFornecedor.Value), Enu_CampoBusca.ENU_cdFornecedor)
                    Existe = Global.AS.Comum.enuTipoRetornoConsulta.LocalizadoUnico
                Else
                    Existe = Global.AS.Comum.enuTipoRetornoConsulta.LocalizadoVariosRegistros
                End If
            End If

            locrst.Close()

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBox.ENU_vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Retorna a coleção de relacionamentos.
    ''' </summary>
    ''' <returns>A coleção de relacionamentos.</returns>
    Private Property Relacionamentos() As Global.AS.Comum.clsListaObjeto Implements Global.AS.Comum.clsIConsulta.Relacionamentos
        Get
            ' Reachable only through the interface. Replacing the list changes which joins SQL
            ' builds.
            Relacionamentos = glfRelacionamentos
        End Get
        Set(ByVal parValue As Global.AS.Comum.clsListaObjeto)
            glfRelacionamentos = parValue
        End Set
    End Property

    ''' <summary>
    ''' Remove o objeto parObjeto a coleção de relacionamentos.
    ''' </summary>
    ''' <param name="parObjeto">Objeto que se está removendo da coleção de relacionamentos.</param>
    Public Sub RemoveRelacionamento(ByVal parObjeto As Object) Implements Global.AS.Comum.clsIConsulta.RemoveRelacionamento
        ' Afterwards the SQL property no longer adds the join for this object.
        Call glfRelacionamentos.Remove(parObjeto)
    End Sub

    ''' <summary>
    ''' Remove todos objetos da coleção de relacionamentos.
    ''' </summary>
    Public Sub RemoveTodosRelacionamentos() Implements Global.AS.Comum.clsIConsulta.RemoveTodosRelacionamentos
        ' After this the SQL property returns only the Fornecedor table, the default porte join
        ' and the Where clause.
        Call glfRelacionamentos.RemoveTodos()
    End Sub

    ''' <summary>
    ''' Retorna o SQL da view de relacionamento da classe com os objetos de sua coleção de relacionamentos.
    ''' </summary>
    ''' <returns>A cláusula SQL.</returns>
    Private ReadOnly Property SQL() As String Implements Global.AS.Comum.clsIConsulta.SQL
        Get

            ' Builds the FROM part shared by Consulta and Existe. It starts with the Fornecedor
            ' table, adds one join per related object whose type name is recognized, then the
            ' PorteEmpresa join, then the Where clause. Objects of any other type add nothing.
            Dim locSQL As String
            Dim locPreencheuPorteEmpresa As Boolean = True
            '----------------------------------------------------------------------

            locSQL = " FROM Fornecedor F"

            If glfRelacionamentos IsNot Nothing Then

                ' Walks the list through its cursor, resetting it with Primeiro each time the
                ' property is read.
                glfRelacionamentos.Primeiro()

                While glfRelacionamentos.TemRegistros

                    ' Type names are compared case-insensitively. Member access on Objeto is late
                    ' bound under Option Strict Off, so each recognized type must expose the
                    ' members read in its branch.
                    If StrComp(VBLibrary.VB6Methods.TypeName6(glfRelacionamentos.Objeto), "clsProcessoLicitatorio", vbTextCompare) = 0 Then
                        ' A process relationship supplies its own PorteEmpresa join, so the
                        ' default one at the end is skipped. The proponent's porte wins when set;
                        ' otherwise the supplier's own porte is used.
                        locPreencheuPorteEmpresa = False
                        locSQL &= " INNER JOIN PROPONENTE PRO"
                        locSQL &= "    ON PRO.dtAnoProcesso = " & glfRelacionamentos.Objeto.dtAnoProcesso
                        locSQL &= "   AND PRO.cdTipoProcesso = " & glfRelacionamentos.Objeto.cdTipoProcesso
                        locSQL &= "   AND PRO.nrProcesso = " & glfRelacionamentos.Objeto.nrProcesso
                        locSQL &= "   AND PRO.cdFornecedor = F.cdFornecedor"
                        locSQL &= " INNER JOIN PorteEmpresa P"
                        locSQL &= "    ON P.cdPorteEmpresa = CASE WHEN PRO.cdPorteEmpresa IS NULL THEN"
                        locSQL &= "                               F.cdPorteEmpresa"
                        locSQL &= "                          ELSE PRO.cdPorteEmpresa END"
                    ElseIf StrComp(VBLibrary.VB6Methods.TypeName6(glfRelacionamentos.Objeto), "clsOrgaoOficialPublicacao", vbTextCompare) = 0 Then

                        ' Grouping by cdFornecedor lists each supplier once, however many
                        ' publication rows it has.
                        locSQL &= " INNER JOIN (SELECT cdFornecedor FROM OrgaoOficialPublicacao GROUP BY cdFornecedor) AS OFP"
                        locSQL &= "    ON OFP.cdFornecedor = F.cdFornecedor"

                    ElseIf StrComp(VBLibrary.VB6Methods.TypeName6(glfRelacionamentos.Objeto), "clsContrato", vbTextCompare) = 0 Then

                        locSQL &= " INNER JOIN (SELECT cdFornecedor"
                        locSQL &= "               FROM InstrumentoContratual"
                        locSQL &= "              WHERE tpInstrumentoContratual = 1"
                        ' The type is fixed at 1 for contracts. A zero year or number, and a
                        ' UnidadeGestora of -1, mean no restriction on that column.
                        If glfRelacionamentos.Objeto.ano <> 0 Then
                            locSQL &= "             AND dtAnoInstrumentoContratual = " & glfRelacionamentos.Objeto.ano
                        End If
                        If glfRelacionamentos.Objeto.UnidadeGestora <> -1 Then
                            locSQL &= "             AND cdUnidadeGestora = " & glfRelacionamentos.Objeto.UnidadeGestora
                        End If
                        If glfRelacionamentos.Objeto.Numero <> 0 Then
                            locSQL &= "             AND nrInstrumentoContratual = " & glfRelacionamentos.Objeto.Numero
                        End If
                        locSQL &= "              GROUP BY cdFornecedor) AS C"
                        locSQL &= "    ON C.cdFornecedor = F.cdFornecedor"

                    ElseIf StrComp(VBLibrary.VB6Methods.TypeName6(glfRelacionamentos.Objeto), "clsInstrumentoContratual", vbTextCompare) = 0 Then

                        locSQL &= " INNER JOIN (SELECT cdFornecedor"
                        locSQL &= "               FROM InstrumentoContratual"
                        locSQL &= "              WHERE tpInstrumentoContratual "
                        ' A zero type widens the match to types 3 and 4. The other filters use the
                        ' same meanings as the contract branch: 0 for no year or number
                        ' restriction, -1 for no unit restriction.
                        If glfRelacionamentos.Objeto.tpInstrumentoContratual <> 0 Then
                            locSQL &= " = " & glfRelacionamentos.Objeto.tpInstrumentoContratual
                        Else
                            locSQL &= " IN (3, 4)"
                        End If
                        If glfRelacionamentos.Objeto.dtAnoInstrumentoContratual <> 0 Then
                            locSQL &= "             AND dtAnoInstrumentoContratual = " & glfRelacionamentos.Objeto.dtAnoInstrumentoContratual
                        End If
                        If glfRelacionamentos.Objeto.nrInstrumentoContratual <> 0 Then
                            locSQL &= "             AND nrInstrumentoContratual = " & glfRelacionamentos.Objeto.nrInstrumentoContratual
                        End If
                        If glfRelacionamentos.Objeto.cdUnidadeGestora <> -1 Then
                            locSQL &= "             AND cdUnidadeGestora = " & glfRelacionamentos.Objeto.cdUnidadeGestora
                        End If
                        locSQL &= "              GROUP BY cdFornecedor) AS IC"
                        locSQL &= "    ON IC.cdFornecedor = F.cdFornecedor"

                    ElseIf StrComp(VBLibrary.VB6Methods.TypeName6(glfRelacionamentos.Objeto), "clsPedidoEmpenho", vbTextCompare) = 0 Then

                        locSQL &= " INNER JOIN (SELECT PE.CD_FORNECEDOR"
                        locSQL &= "             FROM PEDIDO_EMPENHO PE "
                        locSQL &= "             INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) "
                        locSQL &= "             INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) "
                        ' Only the order types Pedido and PedidoRegistroPreco qualify.
                        ' idTipoEmpenho can narrow the match to one of them, and other nonzero
                        ' values add no condition.
                        locSQL &= " WHERE PETI.CODIGO IN( " & CInt(Global.AS.Comum.enuTipoPedidoEmpenhoNovo.ENU_Pedido) & "," & CInt(Global.AS.Comum.enuTipoPedidoEmpenhoNovo.ENU_PedidoRegistroPreco) & ")"
                        If glfRelacionamentos.Objeto.dtAnoEmpenho <> 0 Then
                            locSQL &= " AND PE.ANO = " & glfRelacionamentos.Objeto.dtAnoEmpenho
                        End If
                        If glfRelacionamentos.Objeto.nrEmpenho <> 0 Then
                            locSQL &= " AND PE.NUMERO = " & glfRelacionamentos.Objeto.nrEmpenho
                        End If
                        If glfRelacionamentos.Objeto.idTipoEmpenho <> 0 Then
                            If glfRelacionamentos.Objeto.idTipoEmpenho = Global.AS.Comum.enuTipoPedidoEmpenhoNovo.ENU_Pedido Then
                                locSQL &= " AND PETI.CODIGO = " & CInt(Global.AS.Comum.enuTipoPedidoEmpenhoNovo.ENU_Pedido)
                            ElseIf glfRelacionamentos.Objeto.idTipoEmpenho = Global.AS.Comum.enuTipoPedidoEmpenhoNovo.ENU_PedidoRegistroPreco Then
                                locSQL &= " AND PETI.CODIGO = " & CInt(Global.AS.Comum.enuTipoPedidoEmpenhoNovo.ENU_PedidoRegistroPreco)
                            End If
                        End If

                        If glfRelacionamentos.Objeto.TipoTabelaPedidoEmpenho <> 0 Then
                            ' TipoTabelaPedidoEmpenho 1 keeps processes outside price registry
                            ' (inRegistroPreco 0) and 2 keeps registry ones (-1); 0 or other
                            ' values keep both.
                            If glfRelacionamentos.Objeto.TipoTabelaPedidoEmpenho = 1 Then 'Tabela de preco
                                locSQL &= " AND PL.inRegistroPreco = 0"
                            ElseIf glfRelacionamentos.Objeto.TipoTabelaPedidoEmpenho = 2 Then 'Registro de Preço
                                locSQL &= " AND PL.inRegistroPreco = -1"
                            End If
                        End If

                        locSQL &= " GROUP BY PE.CD_FORNECEDOR) AS E"
                        locSQL &= "    ON E.CD_FORNECEDOR = F.cdFornecedor"
                    End If

                    ' Runs for every item, recognized or not, so unknown types are skipped rather
                    ' than stopping the walk.
                    glfRelacionamentos.Proximo()

                End While

            End If

            ' Default porte join on the supplier's own cdPorteEmpresa, needed because Consulta
            ' selects P.nmPorteEmpresa. Since it is INNER and Existe also goes through here, a
            ' supplier whose porte code has no PorteEmpresa row is found by neither.
            If locPreencheuPorteEmpresa Then
                locSQL &= " INNER JOIN PorteEmpresa P"
                locSQL &= "    ON P.cdPorteEmpresa = F.cdPorteEmpresa"
            End If

            ' Appended after all joins. Existe appends AND right after it, so a non-empty value is
            ' expected to begin with WHERE.
            If glfWhere <> String.Empty Then
                locSQL &= glfWhere
            End If

            Return locSQL

        End Get
    End Property

    ''' <summary>
    ''' Permite adicionar a string cWHERE ao SQL transparentemente. Ao ler o valor dessa propriedade esses valores são removidos.
    ''' </summary>
    ''' <returns>A string cWHERE.</returns>
    Public Property Where() As String Implements Global.AS.Comum.clsIConsulta.Where
        Get
            ' Returns the stored clause unchanged; it stays in effect for every later SQL read
            ' until set again.
            Return glfWhere
        End Get
        Set(ByVal parValue As String)
            ' The value is passed through fugRetornaClausulaWhere with the keyword WHERE before
            ' being stored.
            glfWhere = fugRetornaClausulaWhere(parValue, "WHERE")
        End Set
    End Property

    ''' <summary>
    ''' Simpler lookup over the whole Fornecedor table with four columns and no porte. It uses no
    ''' related-object joins, Where clause, filter or new-record option. Unlike Consulta it neither
    ''' reloads this instance nor returns whether a row was chosen.
    ''' </summary>
    Public Sub ConsultaF2(ByVal parForm As Object)
        glbTituloConsulta = "Fornecedor"
        glbRetorno = "cdFornecedor"
        ' Four widths, fields and headers, kept in the same order.
        glbTamanhoColunas = "8 23 40 40"
        glbCampo = "cdFornecedor numCGCCPF nmFornecedor nmFantasia"

        Dim locTextoColunaCnpjCpfDocuemntoEstrangeiro = "CNPJ/CPF"

        If glbPrefeitura.UF <> enuUF.UF_RJ Then
            locTextoColunaCnpjCpfDocuemntoEstrangeiro &= "/Doc. Estrangeiro"
        End If

        glbNomeColunas = "[Código] [" & locTextoColunaCnpjCpfDocuemntoEstrangeiro & "] [Razão Social] [Nome Fantasia]"

        glbConnect = glbDataBaseODBC.Connect

        glbSQL = String.Empty

        glbSQL &= " SELECT F.cdFornecedor,"

        ' lista 1) cpf 2) cnpj, senão documento estrangeiro
        glbSQL &= "        CASE F.inPessoaFisicaJuridica"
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
        ' FROM is written here instead of coming from the SQL property, so relationships and the
        ' Where clause have no effect on this grid.
        glbSQL &= " FROM Fornecedor F"
        glbSQL &= " ORDER BY F.nmFornecedor"

        Dim locParametroTipoConsultaFornecedor As String
        Dim locOrderBy As String

        locParametroTipoConsultaFornecedor = Global.AS.Comum.modXLIB.funLeParametro("inTipoConsultaFornecedor")
        locOrderBy = String.Empty

        ' Same ordering rule as Consulta: 0 nmFantasia, 1 nmFornecedor, 2 the formatted number,
        ' otherwise empty.
        Select Case locParametroTipoConsultaFornecedor
            Case "0"
                locOrderBy = "nmFantasia"
            Case "1"
                locOrderBy = "nmFornecedor"
            Case "2"
                locOrderBy = "numCGCCPF"
            Case Else
        End Select

        ' Passes Nothing for filters and for the new-record form, plus empty menu texts, so the
        ' grid offers no new-record action.
        Global.AS.Comum.modXLIB.sugConsultaTabelaAS(parForm, Nothing, 11910, Nothing, "", "", locOrderBy, False, "", False)

    End Sub

    ''' <summary>
    ''' Retorna um container com as contas correntes
    ''' </summary>
    ''' <returns>container com as contas correntes</returns>
    Public Function ContasCorrentes() As SULibrary.clsContainer
        '------------------------------------------------------------------
        Dim locSQL As String = String.Empty
        ' Lists every account of the supplier whose code is in glfcdFornecedor, joined to its bank
        ' and branch. Accounts whose branch or bank row is missing drop out of the joins. On an
        ' exception the message is shown and the function returns Nothing.
        Dim locContainer As New SULibrary.clsContainer

        Try
            locSQL = "SELECT ContaCorrenteFornecedor.cdBanco, ContaCorrenteFornecedor.cdTipoContaCorrente, Banco.nmBanco, "

            locSQL &= " ContaCorrenteFornecedor.cdAgencia , ContaCorrenteFornecedor.dgAgencia, "

            locSQL &= " Agencia.nmAgencia, ContaCorrenteFornecedor.cdContaCorrente, "

            locSQL &= " ContaCorrenteFornecedor.dgContaCorrente "

            locSQL &= " FROM Agencia, Banco, ContaCorrenteFornecedor "

            locSQL &= " WHERE Agencia.cdBanco = Banco.cdBanco"

            locSQL &= " AND Agencia.dgAgencia = ContaCorrenteFornecedor.dgAgencia"

            locSQL &= " AND Agencia.cdAgencia = ContaCorrenteFornecedor.cdAgencia"

            locSQL &= " AND Agencia.cdBanco = ContaCorrenteFornecedor.cdBanco"

            locSQL &= " AND ContaCorrenteFornecedor.cdFornecedor=" & glfcdFornecedor

            Call locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            ContasCorrentes = locContainer


        Catch excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBox.ENU_vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Retorna o conta corrente padrão do fornecedor
    ''' </summary>
    ''' <returns>Conta corrente</returns>
    Public Function ContaCorrente() As String
        '------------------------------------------------------------------
        Dim locrsContaCorrente As VBLibrary.DAORecordset
        ' Builds one display line for the default account (inPadrao = -1) of glfcdFornecedor,
        ' shaped as 'Banco code-bank Ag. code-digit branch C/C account-digit'. Returns a fixed
        ' text when there is no default account, an empty string when the recordset cannot be
        ' opened, and Nothing after an exception.
        Dim locSQL As String = String.Empty
        'Conta corrente
        Dim locContaCorrente As String = String.Empty
        'Informações conta corrente
        Dim locInfoConta As String = String.Empty

        Try

            locSQL = "SELECT ContaCorrenteFornecedor.cdBanco, Banco.nmBanco, "

            locSQL &= " ContaCorrenteFornecedor.cdAgencia , ContaCorrenteFornecedor.dgAgencia, "

            locSQL &= " Agencia.nmAgencia, ContaCorrenteFornecedor.cdContaCorrente, "

            locSQL &= " ContaCorrenteFornecedor.dgContaCorrente "

            locSQL &= " FROM Agencia, Banco, ContaCorrenteFornecedor "

            locSQL &= " WHERE Agencia.cdBanco = Banco.cdBanco"

            locSQL &= " AND Agencia.dgAgencia = ContaCorrenteFornecedor.dgAgencia"

            locSQL &= " AND Agencia.cdAgencia = ContaCorrenteFornecedor.cdAgencia"

            locSQL &= " AND Agencia.cdBanco = ContaCorrenteFornecedor.cdBanco"

            locSQL &= " AND ContaCorrenteFornecedor.cdFornecedor=" & glfcdFornecedor

            locSQL &= " AND ContaCorrenteFornecedor.inPadrao=-1"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, AS_OPEN_STATIC, glbPlataforma, locrsContaCorrente) Then
                ContaCorrente = String.Empty
                Exit Function
            End If

            ' If several accounts are flagged as default, only the first row returned is used.
            If locrsContaCorrente.EOF = False Then
                locInfoConta = "Banco " & locrsContaCorrente!cdBanco.Value
                locInfoConta &= "-" & locrsContaCorrente!nmBanco.Value
                locInfoConta &= " Ag. " & locrsContaCorrente!cdAgencia.Value
                locInfoConta &= "-" & locrsContaCorrente!dgAgencia.Value
                locInfoConta &= " " & locrsContaCorrente!nmAgencia.Value
                locInfoConta &= " C/C " & locrsContaCorrente!cdContaCorrente.Value
                locInfoConta &= "-" & locrsContaCorrente!dgContaCorrente.Value
            Else
                locInfoConta = "Sem conta-corrente cadastrada"
            End If

            locrsContaCorrente.Close()

            ContaCorrente = locInfoConta

        Catch excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBox.ENU_vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Checks whether any supplier matches the current search value using only the Fornecedor
    ''' table, so relationships, Where and the porte join do not restrict it. An empty nrCPFCNPJ
    ''' gives False without querying, even when CampoBusca is the code search.
    ''' </summary>
    Public Function existeFornecedor() As Boolean
        Dim locCodigoIdentificacaoFornecedor As String = ""

        If nrCPFCNPJ = String.Empty Then
            Return False
        End If

        locCodigoIdentificacaoFornecedor = funRemoveCaracteresEspeciais(nrCPFCNPJ)

        ' The text '(1 = 1) AND' precedes the condition. Because AND binds before OR, it reads as
        ' ((1 = 1) AND first test) OR second OR third, which equals the plain three-way OR.
        Return clsSQL.ConsultaTemRegistros("SELECT F.cdFornecedor FROM FORNECEDOR F WHERE (1 = 1) AND" & montaCondicaoWhereSQLConsultaExiste(locCodigoIdentificacaoFornecedor), Nothing)
    End Function

    ''' <summary>
    ''' Builds the same three prefix tests as Existe, but without surrounding parentheses. Single
    ''' quotes in the raw value are doubled here instead of removed.
    ''' </summary>
    Private Function montaCondicaoWhereSQLConsultaExiste(ByVal locIdentificacaoFornecedor As String) As String
        Dim locSQLWhere As String

        locSQLWhere = ""

        Select Case glfCampoBusca

            Case Enu_CampoBusca.ENU_cdFornecedor
                ' The code search compares with Me.cdFornecedor, not with the stripped
                ' identification passed in.
                locSQLWhere &= " F.cdFornecedor = " & Me.cdFornecedor

            Case Enu_CampoBusca.ENU_nrCPFCNPJ, Enu_CampoBusca.ENU_nrDocumentoEstrangeiro
                locSQLWhere &= " F.cdFornecedor LIKE '" & locIdentificacaoFornecedor & "%'"

                locSQLWhere &= "    OR CASE WHEN F.inPessoaFisicaJuridica = 1 THEN "
                locSQLWhere &= "                 REPLICATE('0', 11 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR)"
                locSQLWhere &= "            WHEN inPessoaFisicaJuridica = 2 THEN"
                locSQLWhere &= "                 REPLICATE('0', 14 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR)"
                locSQLWhere &= "            ELSE F.nrDocumentoEstrangeiro"
                locSQLWhere &= "       END LIKE CASE WHEN F.inPessoaFisicaJuridica IN (1, 2) THEN '" & locIdentificacaoFornecedor & "%'"
                locSQLWhere &= "                ELSE '" & Replace(nrCPFCNPJ, "'", "''") & "%' END"
                locSQLWhere &= "    OR CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR) LIKE '" & locIdentificacaoFornecedor & "%'"
        End Select

        Return locSQLWhere
    End Function

End Class
