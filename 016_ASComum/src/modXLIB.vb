' Shared state and helpers for the dynamic-link module: numeric lookup codes, global database
' handles and flags, and small routines built on them. The private SQLCurrency, SQLDate,
' SQLInteger and SQLString helpers turn text values into SQL literals, and fugAjustaCampoSQL picks
' one of them from a container data type. sugConsultaTabela fills the shared glb* consultation
' fields for a chosen lookup code and then hands glbSQL to supConsultaTabela2, so those fields
' must be set in that order. fugDataValida and funDataMaior check date input. subDocAbreBanco
' writes a stored attachment to a per-user temporary file and opens it.
Option Strict Off
Option Explicit On



Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Information
Imports VBLibrary.VB6Interaction
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6Methods
Partial Public Module modXLIB
    '*****************************************************************************************************
    '*                                                                                                   *
    '*                 FUNÇÕES UTILIZADAS PELO ARQUIVOS *.OUT PARA BIBLIOTECA DE LINKS DINAMICOS         *
    '*                                                                                                   *
    '*****************************************************************************************************


    'Consulta de Classe Reduzindo / Órgão Requisitante / Unidade de Medida / Material / Almoxarifado Origem (Saída para Centro de
    '    °Estoque)

    Public Const HLP_CLASSEREDUZIDA_XLIB As Short = 1
    ''' <summary>
    ''' These codes and the one declared above are the values that sugConsultaTabela matches in its
    ''' Select Case. They reuse the numbers 1 to 11 that the general HLP_ list further down also
    ''' uses, so a code only has meaning in the routine it belongs to.
    ''' </summary>
    Public Const HLP_LOCALREDUZIDO_XLIB As Short = 2
    Public Const HLP_UNIDMEDIDA_XLIB As Short = 3
    Public Const HLP_MATERIAL_XLIB As Short = 4
    Public Const HLP_LOCALFISICO_XLIB As Short = 5
    Public Const HLP_TPMATERIALAF_XLIB As Short = 6
    Public Const HLP_LOTEMATERIAL_XLIB As Short = 7
    Public Const HLP_BEM_XLIB As Short = 8
    Public Const HLP_FABRICANTEMATERIAL_XLIB As Short = 9
    Public Const HLP_OBRA_XLIB As Short = 10
    Public Const HLP_ENTREGA_MATERIAL_XLIB As Short = 11

    Public Const HLP_USA_BOTAO_CADASTRO As Boolean = True
    ''Varaveis Globais
    'Recebe o contexto numero da Tela
    'Soma 10000 ao numero do contexto para não entrar em conflito com os numeros
    'de help normais do sistema .
    Public glbContextID As Decimal
    Public glbContextIDFuncao As Integer
    ''' <summary>
    ''' When glbInControlaOrgaoAnoCM is True, the reduced-code requesting-unit lookup limits
    ''' Localizacao rows to dtAno equal to glbdtAnoCorrenteCM. When it is False, the year is not
    ''' used in that query.
    ''' </summary>
    Public glbInControlaOrgaoAnoCM As Boolean
    Public glbinRequisicaoPendenteCM As Boolean

    Public glbdtAnoCorrenteCM As Short

    Public glbLoteMaterial() As glbTabMaterial
    Public glbDtAnterior As Short
    Public glbInInventario As Boolean
    Public glbAlteraLote As Boolean = False

    Public glbInControleVenc As Short
    Public glbFormPaiASConsulta As Object
    Public glbLarguraJanelaASConsulta As Single
    Public glbContainerASConsulta As clsContainer
    Public glbAjustaTamanhoFormularioPelasColunas As Boolean
    Public glbInTipoConsultaFornecedor As Short
    Public glbCdCategoria As Short
    Public glbInControlaOrgaoAno As Boolean
    Public glbdtAnoCorrente As Short
    Public glbdtAnoMovtoIni As Short
    Public glbdtAnoMovtoFim As Short
    Public glbInControlaUsuarioOrgao As Short
    Public glbcdUF As Integer
    ''' <summary>
    ''' Each of the AF, CM, LC, PP and SP suffixes has a pair of DAODatabase handles, one ODBC and
    ''' one direct. The glbPlataforma fields below also include a CP entry, which has no handle in
    ''' this list.
    ''' </summary>
    Public glbDataBaseODBCAF As DAODatabase
    Public glbDataBaseAF As DAODatabase
    Public glbDatabaseODBCCM As DAODatabase
    Public glbDatabaseCM As DAODatabase
    Public glbDataBaseODBCLC As DAODatabase
    Public glbDataBaseLC As DAODatabase
    Public glbDataBaseODBCPP As DAODatabase
    Public glbDataBasePP As DAODatabase
    Public glbDataBaseODBCSP As DAODatabase
    Public glbDataBaseSP As DAODatabase
    Public glbPlataformaAF As Short
    Public glbPlataformaCM As Short
    Public glbPlataformaCP As Short
    Public glbPlataformaLC As Short
    Public glbPlataformaPP As Short
    Public glbPlataformaSP As Short
    Public glbInIntegradoCM As Short
    Public glbinIntegradoLC As Short
    Public glbInIntegradoPP As Short
    Public glbinRequisicaoPendente As Short
    Public glbinDevNotaGeral As Short
    Public glbinPedidoGeral As Short
    Public glbinDevRequisicaoGeral As Short
    Public glbMostraMensagem As Boolean
    Public glbinReciboGeral As Short
    Public glbinRequisicaoGeral As Short
    Public glbinTransferenciaGeral As Short
    Public glbinAcertoGeral As Short
    Public glbVersaoCP As Decimal

    ''' <summary>
    ''' These are the general lookup codes, numbered from 1 upward. They overlap the _XLIB codes
    ''' above and the bank codes below, so the same number selects different lookups depending on
    ''' which routine receives it.
    ''' </summary>
    Public Const HLP_FORNECEDOR As Short = 1
    Public Const HLP_ESTADO As Short = 2
    Public Const HLP_MOTIVO As Short = 3
    Public Const HLP_CLASSIFICACAO As Short = 4
    Public Const HLP_LOCALIZACAO As Short = 5
    Public Const HLP_CLASSEREDUZIDA As Short = 6
    Public Const HLP_LOCALREDUZIDO As Short = 7
    Public Const HLP_CATEGORIA As Short = 8
    Public Const HLP_UNIDMEDIDA As Short = 9
    Public Const HLP_PAIS As Short = 10
    Public Const HLP_TIPOLOGRADOURO As Short = 11
    Public Const HLP_MATERIAL As Short = 12
    Public Const HLP_BAIRRO As Short = 13
    Public Const HLP_MUNICIPIO As Short = 14
    Public Const HLP_LOGRADOURO As Short = 15
    Public Const HLP_ALMOXARIFADO As Short = 16
    ''' <summary>
    ''' The value 999 sits outside the 1-to-88 range used by the other codes in this general list,
    ''' so it does not collide with any of them.
    ''' </summary>
    Public Const HLP_LOTEMATERIAL As Short = 999
    Public Const HLP_POSICAOLOGRADOURO As Short = 17
    Public Const HLP_LOCALFISICO As Short = 18
    Public Const HLP_PROJETO As Short = 19
    Public Const HLP_REQUISICAO As Short = 20
    Public Const HLP_MOVIMENTOACERTO As Short = 21
    Public Const HLP_MATERIALREQUISICAO As Short = 22
    Public Const HLP_DEVOLUCAOREQUISICAO As Short = 23
    Public Const HLP_MATERIALNOTA As Short = 24
    Public Const HLP_DEVOLUCAONOTA As Short = 25
    Public Const HLP_NOTA As Short = 26
    Public Const HLP_PEDIDO As Short = 27
    Public Const HLP_FORMULARIO As Short = 28
    Public Const HLP_ENTREGA As Short = 29
    Public Const HLP_ALMOXARIFADO_PEDIDO As Short = 30
    Public Const HLP_ALMOXARIFADO_REQUISICAO As Short = 31
    Public Const HLP_ALMOXARIFADO_NOTA As Short = 32
    Public Const HLP_TRANSFERENCIA As Short = 34
    Public Const HLP_LAYOUTEXPORT As Short = 35
    Public Const HLP_LAYOUTIMPORT As Short = 36
    Public Const HLP_CLASSIFICACAOBENS As Short = 37
    Public Const HLP_CLASSIFICACAOOBRAS As Short = 38
    Public Const HLP_CLASSEREDUZIDABENS As Short = 39
    Public Const HLP_CLASSEREDUZIDAOBRAS As Short = 40
    Public Const HLP_BEM As Short = 41
    Public Const HLP_OBRA As Short = 42
    Public Const HLP_ENTRADA As Short = 43
    Public Const HLP_PRODUTO As Short = 44
    Public Const HLP_MASCLOCALFISICO As Short = 45
    Public Const HLP_INVENTARIO As Short = 46
    Public Const HLP_TPMATERIALAF As Short = 47
    Public Const HLP_TANQUECOMBUSTIVEL As Short = 48
    Public Const HLP_MATERIALAF As Short = 49
    Public Const HLP_PACIENTE As Short = 50
    Public Const HLP_MATERIAL_PEDIDO As Short = 51
    Public Const HLP_LOCALIZACAO_DTANO As Short = 52
    Public Const HLP_LOCALREDUZIDO_DTANO As Short = 53
    Public Const HLP_FORNECEDORCATEGORIA As Short = 54
    Public Const HLP_SOMENTECONSULTA As Short = 55
    Public Const HLP_LOCALFISICOLOTE As Short = 56
    Public Const HLP_ITEM_NOTA_EMPENHO As Short = 57
    Public Const HLP_MATERIAL_MOVIMENTO As Short = 58
    Public Const HLP_BEM_MOVIMENTO As Short = 59
    Public Const HLP_OBRA_MOVIMENTO As Short = 60
    Public Const HLP_RECEBIMENTOTRANSFERENCIA As Short = 61
    Public Const HLP_ALMOXARIFADO_MOVIMENTO As Short = 62
    Public Const HLP_USUARIO As Short = 63
    Public Const HLP_EXERCICIO As Short = 64
    Public Const HLP_FABRICANTEMATERIAL As Short = 65
    Public Const HLP_TIPOARQUIVO As Short = 66
    Public Const HLP_CODIGO As Short = 67
    Public Const HLP_CLASSIFICACAOPRODUTO As Short = 68
    Public Const HLP_SOLICITACAO As Short = 69
    Public Const HLP_SOLICITANTE As Short = 70
    Public Const HLP_REQUISICAO2 As Short = 71
    Public Const HLP_REQUISICAO3 As Short = 73
    Public Const HLP_LOCALREQUISICAO As Short = 74
    Public Const HLP_NRORDEM As Short = 75
    Public Const HLP_MATERIAL_PRODUTO As Short = 76
    Public Const HLP_LOCALREQUISICAOPENDENTE As Short = 77
    Public Const HLP_UNIDADE_GESTORA As Short = 78
    Public Const HLP_BAIXAINSERVIVEL As Short = 79
    Public Const HLP_ALMOXARIFADO_TODOS As Short = 80

    Public Const CNT_TCE_MG_CASO_USO_UC098 As String = "Conforme regra de negócio descrita no Caso de Uso UC098 do TCE/MG, é permitida apenas a alteração da descrição do item, não sendo possível alterar a unidade de medida." & vbCrLf & "No caso de cadastro incorreto, exclua e cadastre novamente."

    ''' <summary>
    ''' This is the Win32 Sleep call. It suspends the calling thread for the given number of
    ''' milliseconds, so calling it on the UI thread freezes the window for that time.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As Integer, ByRef lpDirectory As Integer, ByVal nShowCmd As Integer) As Integer

    Public glbHistorico As New clsContainer
    Public glbTotalMaterial As String = ""
    Public glbdsJustificativa As String = ""
    Public glbdtAlteracao As String = ""
    Public glbnmPrefeitura As String = ""

    Public Const CNT_NOVIDADES_CM As String = "NovidadesCM.xml"
    Public Const CNT_NOVIDADES_LC As String = "NovidadesLC.xml"
    Public Const CNT_NOVIDADES_AF As String = "NovidadesAF.xml"
    Public Const CNT_NOVIDADES_PP As String = "NovidadesPP.xml"


    'Identificador do cursor
    Public Const CSQL_INSERT As Short = 1
    Public Const CSQL_UPDATE As Short = 2
    Public Const CSQL_SELECT As Short = 3

    'Identificador do tipo do comando SQL para estruturar o comando
    Public Const SQL_SELE As Short = 1 'Selecao | montagem das colunas
    Public Const SQL_FROM As Short = 2 'Monta o DE
    Public Const SQL_WHER As Short = 3 'Monta o ONDE
    Public Const CN_NAO = "Não"
    Private sSQLSelect As String = ""
    Private sSQLFrom As String = ""
    Private sSQLWhere As String = ""
    Private sSQLTipoComando As Short
    Public glbMascLocal As String = ""
    Public glbMascClasse As String = ""
    Public glbMascClasseBens As String = ""
    Public glbMascClasseObras As String = ""
    Public glbCondicaoSQL As String = ""
    Public glbdsCaminhoCM As String = ""
    Public glbUF As New VB6FixedString(2)
    Public glbSistema As New clsSistema
    ''' <summary>
    ''' This is the quantity mask. sugConsultaTabela reads its VisualizacaoComPonto form to build
    ''' the display format of the sldQuantidade column in the batch lookup.
    ''' </summary>
    Public glbMascaraQtdeMaterial As New clsMascaraQtdeMaterial(enuClasseMascara.cmQuantidadeMaterial)
    Public glbPrefeitura As New clsPrefeitura
    Public glbParametro As String = ""
    Public Const CN_SIM = "Sim"
    ''' <summary>
    ''' These lookup codes continue the general list from 81 to 88. They are declared apart from it
    ''' but follow on from its last value, 80.
    ''' </summary>
    Public Const HLP_TODAS_SOLICITACOES As Short = 81
    Public Const HLP_SOLICITACOES_TOTAL_PENDENTES As Short = 82
    Public Const HLP_SOLICITACOES_PARCIAL_PENDETES As Short = 83
    Public Const HLP_NFSE As Short = 84
    Public Const HLP_NFE As Short = 85
    Public Const HLP_MATERIAL_AUTORIZACAO As Short = 86
    Public Const HLP_MUNICIPIO_IBGE As Short = 87
    Public Const HLP_Representante As Short = 88



    ''' <summary>
    ''' The bank and branch codes reuse 1 and 2. The same numbers already belong to HLP_FORNECEDOR,
    ''' HLP_ESTADO and the first two _XLIB codes.
    ''' </summary>
    Public Const HLP_BANCO As Short = 1
    Public Const HLP_AGENCIA As Short = 2

    Public glbNrSerieCliente As String = ""
    Public glbCaminhoSelecaoArquivo As String = ""
    Public glbAtualizarLicWeb As Boolean = True
    Public glbAbrirNovidadesWeb As Boolean = True
    ''' <summary>
    ''' A null input becomes 0 before conversion, and the dotted-decimal text comes from
    ''' supConverteNumeroFormatoAmericano. fugAjustaCampoSQL sends cmDouble fields here and ignores
    ''' its flag for them.
    ''' </summary>
    Private Function SQLCurrency(ByVal Value As String) As String
        '*****************************************************************************************************************
        '*Objetivos: Transformar o valor passado para um valor entendivel pelo Banco de Dados (Sybase/SQL Anywhere)      *
        '*           Devem ser observados aspectos regionais - meses/dia no ingles e decimais separados por ponto        *
        '*                                                                                                             *
        '*Criação: 22/05/2000                                                                                          *
        '*                                                                                                             *
        '*Entradas:  ByVal Value As String - Origem                                                                   *
        '*Saidas: String *
        '*****************************************************************************************************************

        SQLCurrency = supConverteNumeroFormatoAmericano(If(IsNull(Value), 0, Value))
    End Function

    ''' <summary>
    ''' The result is the literal NULL for empty text, text that is not a date, a bare "00:00:00",
    ''' or the DateTime minimum written as "01/01/0001 00:00:00". Every other valid date is
    ''' formatted below.
    ''' </summary>
    Private Function SQLDate(ByVal Value As String, ByVal parCampoSP As Boolean) As String
        '*****************************************************************************************************************
        '*Objetivos: Transformar o valor passado para um valor entendivel pelo Banco de Dados (Sybase/SQL Anywhere)                   *
        '*           Devem ser observados aspectos regionais - meses/dia no ingles                                     *
        '*                                                                                                             *
        '*Criação: 22/05/2000                                                                                          *
        '*                                                                                                             *
        '*Entradas:  ByVal Value As String - Origem                                                                   *
        '*Saidas: String *
        '*****************************************************************************************************************
        If (IsNull(Value) = True) Or (IsEmpty6(Value) = True) _
                Or ((IsDate6(Value) = False)) Or (Value = "00:00:00") _
                Or (Value = "01/01/0001 00:00:00") Then
            SQLDate = "NULL"
        Else
            ' parCampoSP chooses the delimiter: single quotes when True, and # delimiters when
            ' False. Either way the month comes first, so day 7 of month 3 becomes 03/07 followed
            ' by the four-digit year and hours:minutes (NN is minutes). Seconds are dropped.
            If (parCampoSP) Then
                SQLDate = "'" & Format6(Value, "MM/DD/YYYY HH:NN") & "'"
            Else
                SQLDate = "#" & Format6(Value, "MM/DD/YYYY HH:NN") & "#"

            End If

        End If
    End Function

    ''' <summary>
    ''' Returns bare digits with no quotes. With parZeroNull set, a missing or non-positive value
    ''' becomes NULL instead of a number.
    ''' </summary>
    Private Function SQLInteger(ByVal Value As String, ByVal parZeroNull As Boolean) As String
        '**********************************************************************************************
        '*Objetivos: Transformar o valor passado para um valor entendivel pelo Banco de Dados				*
        '*            (Sybase/SQL Anywhere) Devem ser observados aspectos regionais - '.' para                  *
        '*                                                                                                             *
        '*Criação: 22/05/2000                                                                                          *
        '*                                                                                                             *
        '*Entradas:  ByVal Value As String - Origem                                                                   *
        '*Saidas: String *
        '**********************************************************************************************
        If parZeroNull Then
            ' In zero-as-null mode, a null value or one whose Val is zero or negative yields NULL.
            ' Non-numeric text such as "abc" has a Val of 0, so it also becomes NULL.
            If (IsNull(Value)) Then
                SQLInteger = "NULL"
            ElseIf Val(Value) <= 0 Then
                SQLInteger = "NULL"
            Else
                ' Val reads the leading numeric part, and CInt rounds halves to even. So "12.7"
                ' gives 13, "12.5" gives 12 and "7kg" gives 7. A value outside the Integer range
                ' raises an overflow, which nothing in this function catches.
                SQLInteger = CStr(CInt(Val(Value)))
            End If
        Else
            ' Without parZeroNull, a null value is treated as 0. Zero and negative values pass
            ' through unchanged, so "-3" stays -3.
            If (IsNull(Value)) Then Value = CStr(0)
            SQLInteger = CStr(CInt(Val(Value)))
        End If
    End Function

    ''' <summary>
    ''' The value is always trimmed first. parCampoText then chooses between the double-quoted form
    ''' and the single-quoted form.
    ''' </summary>
    Private Function SQLString(ByVal Value As String, ByVal parCampoText As Boolean) As String
        '**********************************************************************************************
        '*Objetivos: Transformar o valor passado para um valor entendivel pelo Banco de Dados				*
        '*            (Sybase/SQL Anywhere)                                                              *
        '*                                                                                                             *
        '*Criação: 22/05/2000                                                                                          *
        '*                                                                                                             *
        '*Entradas:  ByVal Value As String - Origem            *
        '*Saidas: String *
        '**********************************************************************************************
        SQLString = Trim(Value)

        ' In the default mode, the trimmed text is passed through supDuplicaAspas and then
        ' enclosed in double quotes. A blank value becomes a double-quoted single space, not an
        ' empty literal.
        If parCampoText = False Then
            If SQLString = String.Empty Then
                SQLString = """ """
            Else
                SQLString = """" & supDuplicaAspas(SQLString) & """"
            End If
        Else
            ' In text mode, apostrophes are removed rather than escaped, so D'Agua is written as
            ' DAgua. If nothing is left afterwards, the result is two single quotes.
            SQLString = Replace(SQLString, "'", "")
            If SQLString = String.Empty Then
                SQLString = "''"
            Else
                SQLString = "'" & SQLString & " '"
            End If
        End If

    End Function
    ''' <summary>
    ''' The Boolean parEspecifico means something different for each type. It sets the quote style
    ''' for dates, the literal style for strings, and zero-to-NULL for integers, and it has no
    ''' effect for doubles.
    ''' </summary>
    Public Function fugAjustaCampoSQL(ByVal parCampo As String, Optional ByVal parTipo As SULibrary.enuContainerDataType = SULibrary.enuContainerDataType.cmString,
                                      Optional ByVal parEspecifico As Boolean = False) As String
        '*******************************************************************************************
        '* Objetivos: Ajusta os campos do aplicativo ( ICON ) para os campos compatíveis com o *
        '*            SQL Anywhere( OLD ).                                                                   *
        '*                                                                                                            *
        '* Criação: 22/05/2000                                                                                        *
        '*                                                                                                            *
        '* Entrada:      ByVal parCampo As String - Campo a ser ajustado automaticamente                            *
        '*               ByVal parTipo As enuContainerDataType 
        '*               ByVal parEspecifico As Boolean =False - Comparação do campo deve ser especifico						*
        '* Saida:        String - SQL Ajustado                                                                      *
        '*******************************************************************************************

        Select Case parTipo

            Case enuContainerDataType.cmDouble
                fugAjustaCampoSQL = SQLCurrency(parCampo)

            Case enuContainerDataType.cmTimeStamp
                fugAjustaCampoSQL = SQLDate(parCampo, parEspecifico)
            Case enuContainerDataType.cmString
                fugAjustaCampoSQL = SQLString(parCampo, parEspecifico)
            Case enuContainerDataType.cmUndefined
                ' An undefined type yields an empty string, so the caller gets no literal at all
                ' for that field.
                fugAjustaCampoSQL = String.Empty
            Case enuContainerDataType.cmInteger

                fugAjustaCampoSQL = SQLInteger(parCampo, parEspecifico)

            Case Else
                ' Any other data type is returned as the raw text, with no quoting, escaping or
                ' null handling.
                fugAjustaCampoSQL = parCampo & String.Empty
        End Select
    End Function

    Public Function fugDataValida(ByVal parData As String) As Boolean
        '*******************************************************************************************
        '* Objetivo: Esta função checa se a data informada é válida                                *
        '*                                                                                         *
        '* Criação: 18.09.98                                                                       *
        '*******************************************************************************************

        'SMS 69271
        Try
            '-------------------------------------------------------------
            If String.IsNullOrEmpty(parData) = True Then
                fugDataValida = False
                Exit Function
            End If
            ' A string is accepted only if supIsDate approves it and it converts to neither the
            ' default DateTime (year 1) nor the OLE zero date. That zero date is shown here as
            ' 30/12/1899, and both values are treated as no date.
            If supIsDate(parData) = False _
                    OrElse CDate(parData) = Nothing _
                    Or parData = "30/12/1899" _
                    Or CDate(parData) = #12/30/1899# Then
                fugDataValida = False
                Exit Function

            End If

            fugDataValida = True
            Exit Function

            '-------------------------------------------------------------
        Catch ex As System.Exception
            ' Any exception during the checks shows the translated error message and reports the
            ' date as invalid.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            fugDataValida = False
        End Try

    End Function

    Public Sub subDocAbreBanco(ByVal parcdMaterial As Integer, ByVal parRowGrid As Short,
                               ByRef locDocumentos() As typDocumentos, ByVal Form As ISUForm,
                               ByRef locInstanciaImpressao As clsImpressao, ByVal parDsFormato As String)

        Dim locArquivo As String = ""
        ' This is read from row parRowGrid of locDocumentos, and together with parcdMaterial it
        ' tells funLeArquivoDocumentoAnexo which stored attachment to write. When that read
        ' returns False, the routine leaves without opening anything.
        Dim NrSequencia As Integer
        ' The temp path is the application folder plus Temp, the user code padded to five digits,
        ' Anexo and the format as the extension. For example, user 42 with PDF gives
        ' Temp00042Anexo.PDF. There is one name per user and format, so reopening overwrites the
        ' last copy, and opening the file for output and closing it first leaves it empty before
        ' it is filled.
        Dim locArquivoTemp As String = String.Empty
        Dim fileNumber As String = String.Empty
        Dim locJaExiste As String = String.Empty


        ' Under On Error Resume Next, a failing statement is skipped and the next one runs. A bad
        ' row index or an unwritable folder therefore does not stop the routine, and later steps
        ' work with whatever state is left.
        On Error Resume Next

        'Verifica se Arquivo temporário existe

        If locJaExiste <> "" Then
            locArquivo = Dir6(locJaExiste, FileAttribute.Normal)
            If locArquivo <> "" Then
                Kill(locJaExiste)
                locJaExiste = ""
            End If
        End If
        locJaExiste = VB6StrDup(250, " ")

        'Nome Arquivo temporário que será aberto
        locArquivoTemp = Path.Combine(supCaminhoAplicacao, String.Format("Temp{0}Anexo.{1}",
                                                                         VB6Methods.Format6(glbCdUsuario, "00000"),
                                                                         parDsFormato))

        'Descobrir o NCI, para excluir no Sybase caso tenha algum problema ao escrever no Disco
        fileNumber = VB6FileMethods.FreeFile6()

        'Cria Arquivo temporário para ficar preparado para abrir
        VB6FileMethods.FileOpen6(fileNumber, locArquivoTemp, OpenMode.Output)

        'Fecha o arquivo
        VB6FileMethods.FileClose6(fileNumber)

        'Pega Numero Sequencia
        NrSequencia = locDocumentos(parRowGrid).nrSequencia

        'Lê arquivo banco e depois escreve em disco
        If funLeArquivoDocumentoAnexo(locArquivoTemp, parcdMaterial, NrSequencia) = False Then Exit Sub

        'Caso REL for visualizacao do Crystal
        If Trim(parDsFormato) = "REL" And supAmbienteDesktop() = True Then
            ' REL files on the desktop go to the report viewer. The caller's clsImpressao
            ' reference is then set to Nothing through the ByRef parameter, so the caller needs a
            ' new instance for the next preview. Every other format, and REL outside the desktop,
            ' is opened with supAbreArquivo.
            locInstanciaImpressao.NomeArquivo = locArquivoTemp
            locInstanciaImpressao.ApresentaVisualizacaoRelatorio()
            locInstanciaImpressao = Nothing
        Else
            supAbreArquivo(Nothing, locArquivoTemp)
        End If

        'Sair como esta -- nao alterar

        parRowGrid = 0

    End Sub
    Public Sub sugConsultaTabela(ByVal parTabela As String, Optional ByVal parParametro As String = "")
        '*******************************************************************************************
        '* Objetivos: Configura as Variáveis para abertura da tela de Consulta                     *
        '*                                                                                         *
        '* Criação: 24.05.2000                                                                     *
        '*                                                                                         *
        '* Entradas: parTabela String - Tabela para a Consulta																		 *
        '*           parParametro String - Parâmetro (quando necessário)													 *
        '*******************************************************************************************


        Dim locOrdem As String = ""
        Dim locAjusta As Short

        Try

            ' When glbPlataforma is 1, glbConnect is cleared. Any other value copies the connect
            ' string of glbDataBaseODBC, so that handle must already be set, or the Catch shows
            ' the error.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = (glbDataBaseODBC.Connect)
            End If
            locAjusta = 0

            ' parTabela is a String compared with Short constants, and Option Strict Off converts
            ' it. So "1" matches HLP_CLASSEREDUZIDA_XLIB, while text that does not convert raises
            ' an error that the Catch handles. A code with no case here leaves the previous glb*
            ' values in place and still reaches supConsultaTabela2.
            Select Case parTabela
                Case HLP_CLASSEREDUZIDA_XLIB
                    glbTituloConsulta = "Classificação (Código Reduzido)"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 50"
                    glbRetorno = "cdClasseReduzido"
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao"
                    ' The '@' after the description column stays literally in glbSQL and is passed
                    ' to supConsultaTabela2 unchanged, as in the other queries that contain it.
                    glbSQL = glbSQL & " WHERE dsClassificacao @ ORDER BY cdClassificacao"
                    locAjusta = -1

                Case HLP_LOCALREDUZIDO_XLIB

                    glbTituloConsulta = "Órgão Requisitante (Código Reduzido)"
                    glbNomeTabela = ""
                    glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 50"
                    glbRetorno = "cdLocalReduzido"

                    glbSQL = "SELECT cdLocalizacao, cdLocalReduzido, dsLocalizacao"
                    glbSQL = glbSQL & " FROM Localizacao"

                    ' With year control on, only rows of the current CM year are listed, and the
                    ' '@' marker follows dsLocalizacao. With it off, the query has no WHERE clause
                    ' and no marker.
                    If glbInControlaOrgaoAnoCM = True Then
                        glbSQL = (glbSQL & " WHERE dtAno = ") & CStr(glbdtAnoCorrenteCM) & " AND dsLocalizacao @ ORDER BY cdLocalizacao"
                    Else
                        glbSQL = glbSQL & "  ORDER BY cdLocalizacao"

                    End If

                    locAjusta = -1

                Case HLP_UNIDMEDIDA_XLIB

                    glbTituloConsulta = "Unidade de Medida"
                    glbNomeTabela = "UnidadeMedida"
                    glbCampo = "cdUnidadeMedida sgUnidadeMedida dsUnidadeMedida"
                    glbNomeColunas = "[Código] [Sigla] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdUnidadeMedida"
                    ' Unlike the other cases, this one selects every column, orders by description
                    ' rather than code, and leaves the column widths empty.
                    glbSQL = "SELECT * FROM UnidadeMedida ORDER BY dsUnidadeMedida"

                Case HLP_LOCALFISICO_XLIB

                    glbTituloConsulta = "Local Físico"
                    glbNomeTabela = "LocalFisico"
                    glbCampo = "cdLocalFisico cdLocalFisicoReduzido dsLocalFisico"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    ' The widths here are written in brackets, one per column, while the other
                    ' cases use plain space-separated numbers.
                    glbTamanhoColunas = "[14] [10] [30]"
                    glbRetorno = "cdLocalFisicoReduzido"
                    glbSQL = "SELECT cdLocalFisico, cdLocalFisicoReduzido, dsLocalFisico FROM LocalFisico WHERE dsLocalFisico @ ORDER BY cdLocalFisico"
                Case HLP_TPMATERIALAF_XLIB
                    glbTituloConsulta = String.Format("Tipo de Material ({0})", "GARMETIX AF")
                    glbNomeTabela = ""
                    glbCampo = "cdTpMaterial nmTpMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdTpMaterial"
                    glbSQL = "SELECT cdTpMaterial, nmTpMaterial FROM TipoMaterial WHERE nmTpMaterial @ ORDER BY TipoMaterial.nmTpMaterial"
                Case HLP_LOTEMATERIAL_XLIB
                    glbTituloConsulta = "Material X Vencimentos"
                    glbNomeTabela = "MaterialVencimento"
                    ' The column list starts with '@' before nrLote and formats sldQuantidade with
                    ' the dotted display mask. The return list also asks for DATA_FABRICACAO,
                    ' which is not among the displayed columns.
                    glbCampo = "@[nrLote] [dtValidade] [sldQuantidade;Format=" & glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto) & "]"
                    glbNomeColunas = "[Lote] [Data de Validade] [Quantidade]"
                    glbTamanhoColunas = "40 18 18"
                    glbRetorno = "nrLote dtValidade DATA_FABRICACAO sldQuantidade"
                    locAjusta = -1


                Case HLP_BEM_XLIB
                    glbTituloConsulta = "Bens Patrimoniais"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial daMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdMaterial"
                    glbSQL = "SELECT cdMaterial, daMaterial FROM Produto "
                    ' The Bens and Obras lookups both read Produto and list the same two columns.
                    ' Only tpMaterial tells them apart: 2 in this case and 3 in the next.
                    glbSQL = glbSQL & " WHERE tpMaterial = 2 "
                    glbSQL = glbSQL & " AND daMaterial @ ORDER BY daMaterial"

                Case HLP_OBRA_XLIB

                    glbTituloConsulta = "Obras e Serviços"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial daMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdMaterial"
                    glbSQL = "SELECT cdMaterial, daMaterial FROM Produto "
                    glbSQL = glbSQL & " WHERE tpMaterial = 3 "
                    glbSQL = glbSQL & " AND daMaterial @ ORDER BY daMaterial"

                Case HLP_FABRICANTEMATERIAL_XLIB

                    glbTituloConsulta = "Fabricante"
                    glbNomeTabela = "Fabricante"
                    'Sms 26074 - Adicionando o CNPJ ao SELECT, conforme pedido pelo sms mencionado
                    glbCampo = "cdFabricante @dsFabricante nrCNPJ"
                    glbRetorno = "cdFabricante"
                    glbSQL = "SELECT * FROM Fabricante order by cdFabricante"

                    ' Headers and widths are assigned after the query in this case. Since nothing
                    ' reads these fields before supConsultaTabela2, the order of the assignments
                    ' does not matter.
                    glbNomeColunas = "[Código] [Descrição] [CNPJ/CPF/Doc. Estrangeiro]"
                    glbTamanhoColunas = "7 44 23"
                Case HLP_MATERIAL_XLIB
                    ' The material lookup is handled by ConsultaTabelaAS. After it returns, the
                    ' common code below still calls supConsultaTabela2 with whatever glbSQL holds
                    ' at that point.
                    Call ConsultaTabelaAS(HLP_MATERIAL_XLIB)

            End Select

            ' locAjusta is -1, which VB treats as True, only in the reduced classification,
            ' reduced requesting-unit and batch cases. Those cases widen frmConsultaTabela to 8000
            ' before it is shown.
            If locAjusta Then

                frmConsultaTabela.Width = 8000
            End If
            ' locOrdem is never assigned, so it is passed as an empty string together with glbSQL.
            supConsultaTabela2(locOrdem, glbSQL)

            '-------------------------------------------------------------
        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Function funDataMaior(ByVal parData As Object) As Boolean
        '*******************************************************************************
        '* Objetivo: Verifica se a data não é maior que hoje                           *
        '*                                                                             *
        '* Criação: 28.03.2000                                      								 *
        '*                                                                             *
        '* Entrada: ByVal parData As Object                                            *
        '* Saida:   Boolean                                                            *
        '*******************************************************************************

        funDataMaior = False
        Try

            ' FormattedText is read late-bound from the control passed in. DateDiff in days from
            ' that value to today is negative only when the entry is later than today, so tomorrow
            ' gives -1. In that case the user is warned, supVoltaCampo is called and the result is
            ' True, so True means the entry is rejected.
            If DateDiff6("d", parData.FormattedText, Now.Date) < 0 Then

                supSMsgBox("Data não pode ser maior que a data corrente.", vbExclamation)
                supVoltaCampo(parData)
                funDataMaior = True

            End If
            '-------------------------------------------------------------
        Catch ex As Exception
            ' Errors, such as text that is not a date, show the translated message and leave the
            ' result False. The field is therefore not rejected by this check.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
End Module
