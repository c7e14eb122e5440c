Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum
Imports [AS].Comum.modXLIB

''' <summary>
''' Holds the records to export (Dados), one definition object per field (Campos), the warnings and
''' errors (Criticas) and the XML comments. Fields of type clsArquivoTCE nest another instance per
''' record, which is written as sub-records.
''' </summary>
Public Class clsAS_ArquivoTCE
    Private glfDados As SULibrary.clsContainer = New SULibrary.clsContainer
    Private glfCampos As SULibrary.clsContainer = New SULibrary.clsContainer
    Private glfCriticas As SULibrary.clsContainer = New SULibrary.clsContainer()
    Private glfComentarios As SULibrary.clsContainer = New SULibrary.clsContainer()

    Private glfSeparadorRegistros As String = ";"
    'Indica se o arquivo do TCE deverá ter o campo separado após o último tributo
    Private glfFechacomSeparador As Boolean = False

    Private glfTagPrincipal As String = ""
    Private glfNameSpaceDefinition As String = ""
    Private glfTagItem As String = ""
    Private glfXmlNamespaceTagPrincipal As String = ""
    Private glfXmlNamespaceTagItem As String = ""
    Private glfXmlNamespaceTagPropriedade As String = ""
    Private glfIncluirDataHora As Boolean = False
    Private glfNmArquivoGerado As String = ""
    Private Const CNT_ESPACAMENTO_PADRAO As String = "   "
    Private Const CNT_ESPACAMENTO_PROPRIEDADE_XML As String = " "
    Private locImprimeTopo As Boolean = False

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        glfCriticas.AddField("Arquivo", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)
        glfCriticas.AddField("CodigoErro", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)
        glfCriticas.AddField("Regra", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)
        glfCriticas.AddField("Descricao", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)
        glfCriticas.AddField("TipoCritica", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)

        glfComentarios.AddField("Comentario", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)
        glfComentarios.AddField("Campo", SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING)
        glfComentarios.AddField("Indice", SULibrary.enuContainerDataType.CONTAINER_INTEGER_TYPE)
        glfNmArquivoGerado = vbNullString
    End Sub
    Public ReadOnly Property Dados() As SULibrary.clsContainer
        Get
            Dados = glfDados
        End Get
    End Property
    Public ReadOnly Property Campos() As SULibrary.clsContainer
        Get
            Campos = glfCampos
        End Get
    End Property
    Public ReadOnly Property Comentarios() As SULibrary.clsContainer
        Get
            Comentarios = glfComentarios
        End Get
    End Property
    ''' <summary>
    ''' Separador de registros (Coluna)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SeparadorRegistros() As String
        Get
            SeparadorRegistros = glfSeparadorRegistros
        End Get
        Set(parSeparador As String)
            glfSeparadorRegistros = parSeparador
        End Set
    End Property

    ''' <summary>
    ''' Propriedade que define se o separador do arquivo TCE deverá ou não ter um separador da coluna no fim das informações de uma linha.
    ''' explicação do separador de colunas: arquivo;123123123;22/05/2017
    ''' </summary>
    Public Property FechaComSeparador() As Boolean
        Get
            FechaComSeparador = Me.glfFechacomSeparador
        End Get

        Set(parSeparador As Boolean)
            Me.glfFechacomSeparador = parSeparador
        End Set
    End Property

    ''' <summary>
    ''' Tag Principal do arquivo XML
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property tagPrincipal() As String
        Get
            tagPrincipal = glfTagPrincipal
        End Get
        Set(parTagPrincipal As String)
            glfTagPrincipal = parTagPrincipal
        End Set
    End Property

    Public Property NameSpaceDefinition() As String
        Get
            NameSpaceDefinition = Me.glfNameSpaceDefinition
        End Get

        Set(parValor As String)
            Me.glfNameSpaceDefinition = parValor
        End Set
    End Property

    ''' <summary>
    ''' Tag padrão dos itens do arquivo XML
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property tagItem() As String
        Get
            tagItem = glfTagItem
        End Get
        Set(parTagItem As String)
            glfTagItem = parTagItem
        End Set
    End Property

    Public Property XmlNamespaceTagPrincipal() As String
        Get
            XmlNamespaceTagPrincipal = glfXmlNamespaceTagPrincipal
        End Get
        Set(value As String)
            glfXmlNamespaceTagPrincipal = value
        End Set
    End Property

    Public Property XmlNamespaceTagItem() As String
        Get
            XmlNamespaceTagItem = Me.glfXmlNamespaceTagItem
        End Get
        Set(value As String)
            glfXmlNamespaceTagItem = value
        End Set
    End Property

    Public Property XmlNamespaceTagPropriedade() As String
        Get
            XmlNamespaceTagPropriedade = Me.glfXmlNamespaceTagPropriedade
        End Get
        Set(value As String)
            Me.glfXmlNamespaceTagPropriedade = value
        End Set
    End Property


    Public Property IncluirDataHora() As Boolean
        Get
            IncluirDataHora = Me.glfIncluirDataHora
        End Get
        Set(value As Boolean)
            Me.glfIncluirDataHora = value
        End Set
    End Property

    ''' <summary>
    ''' Property que retorna o nome do arquivo gerado (caso tenha sido alterado na hora de gerar o arquivo)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NomeArquivoGerado() As String
        Get
            NomeArquivoGerado = glfNmArquivoGerado
        End Get
    End Property

    ''' <summary>
    ''' Procedure que adiciona campos no container de dados e definição (glfDados e glfCampos)
    ''' </summary>
    ''' <param name="parCampo"></param>
    ''' <param name="parTamanho"></param>
    ''' <param name="parTipoDado"></param>
    ''' <param name="parCasasDecimais"></param>
    ''' <param name="parTipoData"></param>
    ''' <remarks></remarks>
    Public Sub AdicionaCampo(ByVal parCampo As String, ByVal parTamanho As Int16, ByVal parTipoDado As enuTipoDado, Optional ByVal parCasasDecimais As Int16 = 2, Optional ByVal parTipoData As enuTipoData = enuTipoData.Data, Optional ByVal parFormatar As Boolean = True, Optional ByVal parPreencherTamanho As Boolean = False, Optional ByVal parMascara As String = Nothing, Optional ByVal parImprimir As Boolean = True, Optional ByVal parObrigatorio As Boolean = True, Optional ByVal parImprimeVazio As Boolean = True, Optional ByVal parZeroIsNull As Boolean = False)
        ' The order of AdicionaCampo calls sets the column order in text files and the element
        ' order in XML.
        subAdicionaCampo(Me.glfDados, Me.glfCampos, parCampo, parTamanho, parTipoDado, parCasasDecimais, parTipoData, parFormatar, parPreencherTamanho, parMascara, parImprimir, parObrigatorio, parImprimeVazio, parZeroIsNull)
    End Sub

    Public Sub AdicionaSubCampo(ByVal parCampo As String, ByVal parSubCampo As Int16, ByVal parTamanho As Int16, ByVal parTipoDado As enuTipoDado, Optional ByVal parCasasDecimais As Int16 = 2, Optional ByVal parTipoData As enuTipoData = enuTipoData.Data, Optional ByVal parFormatar As Boolean = True, Optional ByVal parPreencherTamanho As Boolean = False, Optional ByVal parMascara As String = Nothing, Optional ByVal parImprimir As Boolean = True, Optional ByVal parObrigatorio As Boolean = True, Optional ByVal parImprimeVazio As Boolean = True)
        If glfCampos.FieldExists(parCampo) Then
            ' Does nothing when parCampo was not added first. Sub-fields always get ZeroIsNull
            ' False.
            subAdicionaCampo(CArquivoTCE(glfCampos.FieldByName(parCampo).AsObject).Dados, CArquivoTCE(glfCampos.FieldByName(parCampo).AsObject).Campos, parSubCampo, parTamanho, parTipoDado, parCasasDecimais, parTipoData, parFormatar, parPreencherTamanho, parMascara, parImprimir, parObrigatorio, parImprimeVazio, False)
        End If
    End Sub

    ''' <summary>
    ''' Procedure que insere críticas com estruturação unificada para apresentação
    ''' </summary>
    ''' <param name="parArquivo"></param>
    ''' <param name="parCodigoErro"></param>
    ''' <param name="parRegra"></param>
    ''' <param name="parDescricao"></param>
    ''' <param name="parTipoCritica"></param>
    ''' <remarks></remarks>
    Public Sub AdicionaCritica(ByVal parArquivo As String, ByVal parCodigoErro As String, ByVal parRegra As String, ByVal parDescricao As String, ByVal parTipoCritica As enuTipoCritica)
        'Insere registro na tabela temporária de críticas (VARIÁVEL SOMENTE, NÃO SERÁ IMPRESSO NO RODAPÉ DO ARQUIVO)
        glfCriticas.Insert()

        glfCriticas.FieldByName("Arquivo").AsString = parArquivo
        glfCriticas.FieldByName("CodigoErro").AsString = parCodigoErro
        glfCriticas.FieldByName("Regra").AsString = parRegra
        glfCriticas.FieldByName("Descricao").AsString = parDescricao

        ' Any other critique type leaves TipoCritica empty, and its line is printed with no
        ' prefix.
        Select Case parTipoCritica
            Case enuTipoCritica.Aviso
                glfCriticas.FieldByName("TipoCritica").AsString = "AVISO: "
            Case enuTipoCritica.Erro
                glfCriticas.FieldByName("TipoCritica").AsString = "ERRO: "
        End Select
    End Sub

    ''' <summary>
    ''' Procedure que adiciona um comentário com representação em XML neste arquivo
    ''' </summary>
    ''' <param name="parCampo"></param>
    ''' <param name="parComentario"></param>
    ''' <remarks></remarks>
    Public Sub AdicionaComentario(ByVal parCampo As String, ByVal parComentario As String)
        Me.glfComentarios.Insert()
        Me.glfComentarios.FieldByName("Comentario").AsString = parComentario
        Me.glfComentarios.FieldByName("Campo").AsString = parCampo
        ' Ties the comment to the current Dados record, so it must be added after Insere while
        ' that record is still current.
        Me.glfComentarios.FieldByName("Indice").AsInteger = Me.glfDados.Index
    End Sub

    ''' <summary>
    ''' Function que retorna um ContainerDataType de acordo com o tipo de dado enviado
    ''' </summary>
    ''' <param name="parTipoDado"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funRetornaContainerDataType(ByVal parTipoDado As enuTipoDado) As SULibrary.enuContainerDataType
        'Recupera tipo de dado do container
        Select Case parTipoDado
            Case enuTipoDado.Booleano
                funRetornaContainerDataType = SULibrary.enuContainerDataType.CONTAINER_BOOLEAN_TYPE
            Case enuTipoDado.moeda
                funRetornaContainerDataType = SULibrary.enuContainerDataType.CONTAINER_CURRENCY_TYPE
            Case enuTipoDado.Data
                funRetornaContainerDataType = SULibrary.enuContainerDataType.CONTAINER_DATE_TIME_TYPE
            Case enuTipoDado.Inteiro
                funRetornaContainerDataType = SULibrary.enuContainerDataType.CONTAINER_INTEGER_TYPE
            Case enuTipoDado.Caracter
                funRetornaContainerDataType = SULibrary.enuContainerDataType.CONTAINER_VARYING_STRING
            Case enuTipoDado.clsArquivoTCE
                funRetornaContainerDataType = SULibrary.enuContainerDataType.CONTAINER_OBJECT_TYPE
        End Select
    End Function

    ''' <summary>
    ''' Procedure que inclui campo no container
    ''' </summary>
    ''' <param name="parCampo"></param>
    ''' <param name="parTamanho"></param>
    ''' <param name="parTipoDado"></param>
    ''' <param name="parCasasDecimais"></param>
    ''' <param name="parTipoData"></param>
    ''' <remarks></remarks>
    Private Sub subAdicionaCampo(ByVal parDados As SULibrary.clsContainer, ByVal parCampos As SULibrary.clsContainer, ByVal parCampo As String, ByVal parTamanho As Int16, ByVal parTipoDado As enuTipoDado, Optional ByVal parCasasDecimais As Int16 = 2, Optional ByVal parTipoData As enuTipoData = enuTipoData.Data, Optional ByVal parFormatar As Boolean = True, Optional ByVal parPreencherTamanho As Boolean = False, Optional ByVal parMascara As String = Nothing, Optional ByVal parImprimir As Boolean = True, Optional ByVal parObrigatorio As Boolean = True, Optional ByVal parImprimeVazio As Boolean = True, Optional ByVal parZeroIsNull As Boolean = False)
        Dim locAS_CampoArquivoTCE As clsAS_CampoArquivoTCE
        'Recupera tipo de dado do container
        Dim locTipoDado = funRetornaContainerDataType(parTipoDado)

        'Campos a serem impressos
        parDados.AddField(parCampo, locTipoDado)
        ' Every field is stored in Campos as an object column, whatever its data type. The field's
        ' real type lives in the stored definition.
        parCampos.AddField(parCampo, SULibrary.enuContainerDataType.CONTAINER_OBJECT_TYPE)

        ' Campos holds a single row whose columns store one definition object per field. The row
        ' is inserted only once and then repositioned, so every FieldByName write lands on it.
        If parCampos.Count = 0 Then
            parCampos.Insert()
        Else
            parCampos.MoveFirst()
        End If

        If parTipoDado <> enuTipoDado.clsArquivoTCE Then
            locAS_CampoArquivoTCE = New clsAS_CampoArquivoTCE
            locAS_CampoArquivoTCE.Nome = parCampo
            locAS_CampoArquivoTCE.Tamanho = parTamanho
            locAS_CampoArquivoTCE.TipoDado = parTipoDado
            locAS_CampoArquivoTCE.CasasDecimais = parCasasDecimais
            locAS_CampoArquivoTCE.TipoData = parTipoData
            locAS_CampoArquivoTCE.Formatar = parFormatar
            locAS_CampoArquivoTCE.PreencherTamanho = parPreencherTamanho
            locAS_CampoArquivoTCE.Mascara = parMascara
            locAS_CampoArquivoTCE.Imprimir = parImprimir
            locAS_CampoArquivoTCE.Obrigatorio = parObrigatorio
            locAS_CampoArquivoTCE.ImprimeVazio = parImprimeVazio
            locAS_CampoArquivoTCE.ZeroIsNull = parZeroIsNull
            parCampos.FieldByName(parCampo).AsObject = locAS_CampoArquivoTCE
            locAS_CampoArquivoTCE = Nothing
        Else
            ' For a nested field, the stored clsAS_ArquivoTCE is only a template. AdicionaSubCampo
            ' adds its fields, and Insere copies them into each record's own child object.
            parCampos.FieldByName(parCampo).AsObject = New clsAS_ArquivoTCE
        End If
    End Sub

    ''' <summary>
    ''' Property com o objeto do container
    ''' </summary>
    ''' <param name="parCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Campo(ByVal parCampo As String) As SULibrary.clsContainerField
        ' Returns the field on the current record of Dados, so Insere must come first when filling
        ' a new record.
        Campo = glfDados.FieldByName(parCampo)
    End Function

    ''' <summary>
    ''' Procedure que ordena o container de Campos
    ''' </summary>
    ''' <param name="parCampos"></param>
    ''' <remarks></remarks>
    Public Sub Ordena(ByVal parCampos As String)
        Dim locOrdenaContainer As clsAS_OrdenaContainer
        locOrdenaContainer = New clsAS_OrdenaContainer
        Try
            locOrdenaContainer.Ordena(Me.glfDados, parCampos)

            locOrdenaContainer = Nothing
        Catch ex As Exception
            ' The error is shown and swallowed, so the caller continues with the records in their
            ' previous order.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            locOrdenaContainer = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Procedure que insere campos de objetos dentro dos CampoArquivoTCE
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Insere()
        Dim locIndice As Int16
        Dim locSubIndice As Int16
        Dim locAS_CampoArquivoTCE As clsAS_CampoArquivoTCE

        glfDados.Insert()

        For locIndice = 1 To glfDados.FieldCount
            If glfDados.Field(locIndice).DataType = SULibrary.enuContainerDataType.CONTAINER_OBJECT_TYPE And glfCampos.FieldExists(glfDados.Field(locIndice).Name) = True Then
                ' Each record gets its own child object, so sub-records of different parent
                ' records never share a container.
                glfDados.Field(locIndice).AsObject = New clsAS_ArquivoTCE
                For locSubIndice = 1 To CArquivoTCE(glfCampos.FieldByName(glfDados.Field(locIndice).Name).AsObject).Campos.FieldCount

                    If TypeOf CArquivoTCE(glfCampos.FieldByName(glfDados.Field(locIndice).Name).AsObject).Campos.Field(locSubIndice).AsObject Is clsAS_ArquivoTCE Then
                        CArquivoTCE(glfDados.Field(locIndice).AsObject).AdicionaCampo(glfDados.Field(locIndice).Name, 0, enuTipoDado.clsArquivoTCE)
                    Else
                        locAS_CampoArquivoTCE = CType(CArquivoTCE(glfCampos.FieldByName(glfDados.Field(locIndice).Name).AsObject).Campos.Field(locSubIndice).AsObject, clsAS_CampoArquivoTCE)
                        CArquivoTCE(glfDados.Field(locIndice).AsObject).AdicionaCampo(locAS_CampoArquivoTCE.Nome, locAS_CampoArquivoTCE.Tamanho, locAS_CampoArquivoTCE.TipoDado, locAS_CampoArquivoTCE.CasasDecimais, _
                                            locAS_CampoArquivoTCE.TipoData, locAS_CampoArquivoTCE.Formatar, locAS_CampoArquivoTCE.PreencherTamanho, locAS_CampoArquivoTCE.Mascara, _
                                            locAS_CampoArquivoTCE.Imprimir, locAS_CampoArquivoTCE.Obrigatorio, locAS_CampoArquivoTCE.ImprimeVazio, locAS_CampoArquivoTCE.ZeroIsNull)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Procedure que inicializa as variáveis (container) de dados e críticas
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Inicializa()
        glfDados.DeleteAll()
        Me.glfCriticas.DeleteAll()
        ' Overwrites any value set through IncluirDataHora, so that property must be set after
        ' Inicializa.
        Me.glfIncluirDataHora = glbAUDESP_IncDataHora

        glfComentarios.DeleteAll()
    End Sub

    ''' <summary>
    ''' Procedure que gera o arquivo de acordo com o diretório informado
    ''' </summary>
    ''' <param name="parCaminhoArquivo"></param>
    ''' <param name="parNomeArquivo"></param>
    ''' <remarks></remarks>
    Public Sub GeraArquivo(ByVal parCaminhoArquivo As String, ByVal parNomeArquivo As String, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parnrCNPJ_UG As String, Optional ByVal parcdUG As String = "", Optional ByVal parRemoverRegistrosRepetidos As Boolean = True, Optional ByVal parRemoverRegistrosRepetidosCriticas As Boolean = True)
        Dim locArquivo As Int16
        Dim locCaminhoNovoArquivo As String = ""
        Dim locTipoArquivoGeracao As enuTipoArquivoGeracao
        Dim locNomePadraoArquivoGeracao As String = ""
        Dim locDataHora As Date
        Dim locNomeArquivoErro As String = ""

        'Verifica se o caminho informado existe e gera
        If Dir6(parCaminhoArquivo, vbDirectory) = vbNullString Then
            'Avisa e cancela
            supSMsgBox("O caminho (" & parCaminhoArquivo & ") informado para geração do arquivo " & parNomeArquivo & " não existe.", 48)
            ' Returns before any file is created, so no critiques are written or counted either.
            Exit Sub
        End If

        'Verifica se existe "\" no caminho para geração para concatenar com o nome de arquivo, para geração do arquivo.
        locCaminhoNovoArquivo = parCaminhoArquivo & If(Right(parCaminhoArquivo, 1) = "\", vbNullString, "\") & parNomeArquivo
        ' Holds the file name without the directory. Below it is extended in step with
        ' locCaminhoNovoArquivo so NomeArquivoGerado matches the file written.
        glfNmArquivoGerado = parNomeArquivo

        ' The state of glbPrefeitura picks the layout: São Paulo gets XML, and every other state
        ' gets text.
        Select Case glbPrefeitura.UF
            Case enuUF.RioGrandeOeste
                locTipoArquivoGeracao = enuTipoArquivoGeracao.Texto
            Case enuUF.SaoPaulo
                locTipoArquivoGeracao = enuTipoArquivoGeracao.XML
            Case Else
                locTipoArquivoGeracao = enuTipoArquivoGeracao.Texto
        End Select

        Select Case locTipoArquivoGeracao
            Case enuTipoArquivoGeracao.Texto
                locNomePadraoArquivoGeracao = ".TXT"
            Case enuTipoArquivoGeracao.XML
                locNomePadraoArquivoGeracao = ".XML"
        End Select

        If glfIncluirDataHora = True Then

            ' The Date default and the OLE zero date both fall at or before this limit. In those
            ' cases no generation time was set, so the current time is used.
            If glbAUDESP_DataHoraGeracao <= #12/30/1899# Then
                locDataHora = Now()
            Else
                locDataHora = glbAUDESP_DataHoraGeracao
            End If

            ' The timestamp is added before the extension check, so the extension always ends up
            ' last. The same stamp is reused for the critiques file, so the two file names match.
            locCaminhoNovoArquivo = locCaminhoNovoArquivo & "_" & format6(locDataHora, "DDMMYYYY_HHMMSS", 0, 0)
            glfNmArquivoGerado = glfNmArquivoGerado & "_" & format6(locDataHora, "DDMMYYYY_HHMMSS", 0, 0)
        End If

        'Verifica se o nome informado não contém ".XML" ou ".TXT" no final
        If UCase(Right(locCaminhoNovoArquivo, 4)) <> locNomePadraoArquivoGeracao Then
            locCaminhoNovoArquivo = locCaminhoNovoArquivo & locNomePadraoArquivoGeracao
            glfNmArquivoGerado = glfNmArquivoGerado & locNomePadraoArquivoGeracao

        End If

        'Se o arquivo gerado for XML, antes de imprimir os registros, será verificado se existe algum registro para ser impresso, para poder criar o header.
        If locTipoArquivoGeracao = enuTipoArquivoGeracao.XML Then
            ' An XML file is created only when there are records. The text file below is always
            ' created, even if it ends up empty or holds only the header.
            If Me.Dados.Count > 0 Then
                'Abre o arquivo para gerar
                locArquivo = FreeFile6(0)
                FileOpen6(locArquivo, locCaminhoNovoArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                'imprime registros
                subImprimeRegistros(locArquivo, locTipoArquivoGeracao, Me, parDataInicial, parDataFinal, parRemoverRegistrosRepetidos, parnrCNPJ_UG, parcdUG)

                'Fecha o arquivo
                FileClose6(locArquivo)
            End If
        Else
            'Abre o arquivo para gerar
            locArquivo = FreeFile6(0)
            FileOpen6(locArquivo, locCaminhoNovoArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            'imprime registros
            subImprimeRegistros(locArquivo, locTipoArquivoGeracao, Me, parDataInicial, parDataFinal, parRemoverRegistrosRepetidos, parnrCNPJ_UG, parcdUG)

            'Fecha o arquivo
            FileClose6(locArquivo)
        End If

        'Soma quantidade de erros no contador global
        glbCountCriticas = glbCountCriticas + glfCriticas.Count

        'Grava as críticas
        If glfCriticas.Count > 0 Then
            If glfIncluirDataHora = True Then
                locNomeArquivoErro = parNomeArquivo & "_" & format6(locDataHora, "DDMMYYYY_HHMMSS", 0, 0)
            Else
                locNomeArquivoErro = parNomeArquivo
            End If
            ' The critiques file is written only for the states handled in subGeraCriticas. The
            ' count above is added for every state.
            subGeraCriticas(parCaminhoArquivo, locNomeArquivoErro, parRemoverRegistrosRepetidosCriticas)
        End If
    End Sub

    ''' <summary>
    ''' Procedure que remove os registros repetidos do arquivo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoverRegistrosRepetidos(ByVal parNomesCampos As String, ByVal parDados As SULibrary.clsContainer, Optional ByVal parCampos As SULibrary.clsContainer = Nothing)
        Dim locDadosAnteriores As New SULibrary.clsContainer
        Dim locNomeCampos() As String
        Dim locIndice As Integer
        Dim locIndiceAnterior As Integer
        Dim locRegistroRepetido As Boolean
        Dim locImprimirCampo As Boolean

        locDadosAnteriores.LoadFieldsFromContainer(parDados)

        ' The trailing comma guarantees an empty last element, so the comparison loop below stops
        ' one short of UBound. For example, "A,B" becomes "A,B," and splits into {"A","B",""}:
        ' UBound is 2, and only A and B are compared.
        locNomeCampos = Split6(parNomesCampos & If(Right(parNomesCampos, 1) = ",", vbNullString, ","), ",", -1, CompareMethod.Binary)

        If UBound6(locNomeCampos, 1) = 0 Then Exit Sub

        parDados.MoveFirst()
        ' The upper bound is evaluated once, when the For starts. Each pass either deletes the
        ' current record or moves past it, so n records take exactly n passes even though Count
        ' shrinks.
        For locIndice = 1 To parDados.Count

            locRegistroRepetido = False

            'Posiciona o container de anterior para fazer a comparação com o registro atual
            locDadosAnteriores.MoveFirst()
            While Not locDadosAnteriores.EOF

                For locIndiceAnterior = 0 To UBound6(locNomeCampos, 1) - 1

                    locImprimirCampo = True
                    'Caso a coleção esteja preenchida, busca a propriedade "Imprimir" do campo
                    If Not parCampos Is Nothing Then locImprimirCampo = CCampoArquivoTCE(parCampos.FieldByName(Trim(locNomeCampos(locIndiceAnterior))).AsObject).Imprimir

                    ' When definitions are given, fields with Imprimir False are never compared.
                    ' Records that differ only in fields that are not printed are therefore
                    ' treated as repeated.
                    If locImprimirCampo = True Then
                        locRegistroRepetido = (locDadosAnteriores.FieldByName(Trim(locNomeCampos(locIndiceAnterior))).Value = parDados.FieldByName(Trim(locNomeCampos(locIndiceAnterior))).Value)
                    End If

                    'Caso o campo seja diferente, sai do loop e procura o próximo registro
                    If locRegistroRepetido = False Then Exit For
                Next

                'Verifica se o registro é repetido
                If locRegistroRepetido = True Then Exit While

                'Posiciono o container de anterior com "MoveNext"
                locDadosAnteriores.MoveNext()
            End While

            'Verifica se o registro deverá ser apagado ou desconsiderado
            locIndiceAnterior = parDados.Index

            If locRegistroRepetido = True Then

                If locIndice > parDados.Count Then
                    Exit For
                End If

                'Apaga o registro atual e subtrai um do loop
                parDados.Delete()
                ' Undoes the For step, so the counter keeps pointing at the record that now sits
                ' where the deleted one was.
                locIndice = locIndice - 1
            Else

                ' locDadosAnteriores holds a copy of every record kept so far. Each record is
                ' compared against all of them, so the work grows with the square of the record
                ' count.
                locDadosAnteriores.Insert()
                locDadosAnteriores.LoadRecordFromContainer(parDados)

                parDados.MoveNext()
            End If
        Next
        locDadosAnteriores = Nothing

    End Sub

    Private Sub subAdicionaCabecalhoRS(ByVal parNumeroRegistros As Integer, ByVal parArquivo As Int16, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parnrCNPJ_UG As String, ByVal parcdUG As String)
        Dim locValor As String = ""
        Dim locDTB As DAORecordset

        'Inclui o cabeçalho
        If supCreateRecordset("" & _
                                    " SELECT dsUnidadeGestora " & _
                                    " FROM UNIDADEGESTORA " & _
                                    " WHERE DTANO = ( " & _
                                    "     SELECT MAX(UG2.DTANO) " & _
                                    "     FROM UNIDADEGESTORA UG2 " & _
                                    "     WHERE UG2.cdunidadegestora = UnidadeGestora.cdunidadegestora " & _
                                    "        AND UG2.dtAno <= " & glbExercicio & _
                                    "     ) " & _
                                    "     and cdunidadegestora = " & parcdUG, 0, _
                                    glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locDTB) _
            = True Then

            locValor = parnrCNPJ_UG & SeparadorRegistros
            locValor = locValor & "01/01/" & Year(parDataFinal) & SeparadorRegistros
            ' This date goes through the default Date-to-String conversion, which follows the
            ' current culture. The generation date on the next line uses an explicit format
            ' instead.
            locValor = locValor & parDataFinal & SeparadorRegistros
            locValor = locValor & format6(Now(), "DD/MM/YYYY", 0, 0) & SeparadorRegistros
            locValor = locValor & locDTB("dsUnidadeGestora").Value & SeparadorRegistros

            If Me.glfFechacomSeparador = False Then
                locValor = locValor & parNumeroRegistros
            Else
                locValor = locValor & parNumeroRegistros & SeparadorRegistros
            End If

            ' With no records, the header is the last line, so it is written without a line
            ' terminator.
            If parNumeroRegistros = 0 Then
                FilePrint6(parArquivo, locValor)
            Else
                FilePrintLine6(parArquivo, locValor)
            End If

            locDTB.Close()
        End If


    End Sub
    ''' <summary>
    ''' Procedure que imprime registros de acordo com o container "Dados" ("parArquivoTCE")
    ''' </summary>
    ''' <param name="parArquivo"></param>
    ''' <param name="parArquivoTCE"></param>
    ''' <remarks></remarks>
    Private Sub subImprimeRegistros(ByVal parArquivo As Int16, ByVal parTipoArquivoGeracao As enuTipoArquivoGeracao, ByVal parArquivoTCE As clsAS_ArquivoTCE, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parRemoverRegistrosRepetidos As Boolean, ByVal parnrCNPJ_UG As String, ByVal parcdUG As String)
        Dim locTextoArquivo As String = ""
        Dim locIndice As Int16
        Dim locImprimirPrefeitura As Boolean
        Dim locCampos As String = ""
        Dim locSubIndice As Int16

        'Removendo Registros Repetidos
        If parRemoverRegistrosRepetidos = True Then
            locCampos = vbNullString
            'Carrega os campos utilizados na função
            For locIndice = 1 To parArquivoTCE.Dados.FieldCount
                If locCampos <> vbNullString Then locCampos = locCampos & ","

                locCampos = locCampos & parArquivoTCE.Dados.Field(locIndice).Name
            Next
            'Chamar função com os campos concatenados
            RemoverRegistrosRepetidos(locCampos, parArquivoTCE.Dados, parArquivoTCE.Campos)
        End If

        Select Case parTipoArquivoGeracao
            Case enuTipoArquivoGeracao.Texto
                If glbPrefeitura.UF = enuUF.RioGrandeOeste Then
                    Me.subAdicionaCabecalhoRS(parArquivoTCE.Dados.Count, parArquivo, parDataInicial, parDataFinal, parnrCNPJ_UG, parcdUG)
                End If

                parArquivoTCE.Dados.MoveFirst()
                While parArquivoTCE.Dados.EOF = False
                    'Recuperando registro com os dados
                    locTextoArquivo = vbNullString

                    'Imprime Prefeitura
                    locImprimirPrefeitura = True

                    For locIndice = 1 To parArquivoTCE.Dados.FieldCount
                        If parArquivoTCE.Campos.FieldExists(parArquivoTCE.Dados.Field(locIndice).Name) = True Then
                            'Checa se o campo será impresso de acordo com o container "Campos" do arquivo
                            If parArquivoTCE.Dados.Field(locIndice).DataType = SULibrary.enuContainerDataType.CONTAINER_OBJECT_TYPE Then
                                'Caso o container seja um objeto de "parArquivoTCE", executará esta procedure recursivamente
                                If TypeOf parArquivoTCE.Dados.Field(locIndice).AsObject Is clsAS_ArquivoTCE Then
                                    ' The text built so far for the parent is written as its own
                                    ' line before the child records. After this point the parent
                                    ' line is not printed again, so only fields ordered before the
                                    ' first child field appear on it.
                                    If locImprimirPrefeitura = True Then FilePrintLine6(parArquivo, locTextoArquivo)
                                    locImprimirPrefeitura = False
                                    Me.subImprimeRegistros(parArquivo, parTipoArquivoGeracao, CArquivoTCE(parArquivoTCE.Dados.Field(locIndice).AsObject), parDataInicial, parDataFinal, parRemoverRegistrosRepetidos, parnrCNPJ_UG, parcdUG)
                                End If
                            Else
                                If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).Imprimir = True Then
                                    Dim locValor = funFormataCampo(parArquivoTCE.Dados.Field(locIndice).Value, CType(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject, clsAS_CampoArquivoTCE))

                                    'Verificar se o valor contém caracter referente ao separador e remove
                                    If locValor.Contains(SeparadorRegistros) Then
                                        ' Embedded separators are removed so every line keeps the
                                        ' same column count. For example, with ";" as the
                                        ' separator, "A;B" becomes "AB".
                                        locValor = locValor.Replace(SeparadorRegistros, "")
                                    End If

                                    locTextoArquivo = locTextoArquivo & fugRemoveCaracteresEspeciais_Padrao_ISO_8859_1(locValor) & SeparadorRegistros
                                End If
                            End If
                        End If
                    Next

                    ' Drops the separator appended after the last field. For example, values "1"
                    ' and "X" build "1;X;", which is written as "1;X".
                    If Me.glfFechacomSeparador = False Then locTextoArquivo = Mid(locTextoArquivo, 1, Len6(locTextoArquivo) - 1)

                    'Imprimindo Arquivo
                    If locImprimirPrefeitura = True Then
                        ' Index is 1-based, so it equals Count on the last record. That record is
                        ' written without a line terminator, so the file does not end with an
                        ' empty line.
                        If parArquivoTCE.Dados.Index = parArquivoTCE.Dados.Count Then
                            FilePrint6(parArquivo, locTextoArquivo)
                        Else
                            FilePrintLine6(parArquivo, locTextoArquivo)
                        End If
                    End If

                    parArquivoTCE.Dados.MoveNext()
                End While
            Case enuTipoArquivoGeracao.XML
                'Imprime header do xml
                If parArquivoTCE.Dados.Count > 0 Then
                    ' The declaration is written only here. Nested levels call
                    ' subImprimeRegistrosXML directly, so it appears once per file.
                    FilePrintLine6(parArquivo, "<?xml version=""1.0"" encoding=""ISO-8859-1""?>")
                End If
                subImprimeRegistrosXML(parArquivo, parArquivoTCE, parDataInicial, parDataFinal, Nothing)

        End Select
    End Sub

    ''' <summary>
    ''' Procedure semelhante a do "subImprimeRegistros", mas para o XML
    ''' </summary>
    ''' <param name="parArquivo"></param>
    ''' <param name="parArquivoTCE"></param>
    ''' <remarks></remarks>
    Private Sub subImprimeRegistrosXML(ByVal parArquivo As Int16, ByVal parArquivoTCE As clsAS_ArquivoTCE, ByVal parDataInicial As Date, ByVal parDataFinal As Date, Optional ByVal parEspacamento As String = Nothing)
        Dim locIndice As Int16
        Dim locEspacamento As String = ""
        Dim locEspacamentoItem As String = ""
        Dim locTagItem As String = ""
        Dim locValorFormatado As String = ""

        'Verifica se existe alguma linha de detalhamento para o TCE
        If parArquivoTCE.Dados.Count > 0 Then

            'Imprime Cabeçalho do registro, caso exista
            If parArquivoTCE.tagPrincipal <> vbNullString Then
                ' Recursion runs on this same instance, so locImprimeTopo puts the namespace
                ' definition only on the first principal tag written, even when that tag belongs
                ' to a nested level.
                If Me.glfNameSpaceDefinition <> vbNullString And Me.locImprimeTopo = False Then
                    'Imprime a tag principal com o namespace declarado
                    FilePrintLine6(parArquivo, parEspacamento & "<" & If(parArquivoTCE.XmlNamespaceTagPrincipal <> vbNullString, parArquivoTCE.XmlNamespaceTagPrincipal & ":", vbNullString) & parArquivoTCE.tagPrincipal & " " & Me.glfNameSpaceDefinition & ">")
                    Me.locImprimeTopo = True
                Else
                    'Imprime a tag principal
                    FilePrintLine6(parArquivo, parEspacamento & "<" & If(parArquivoTCE.XmlNamespaceTagPrincipal <> vbNullString, parArquivoTCE.XmlNamespaceTagPrincipal & ":", vbNullString) & parArquivoTCE.tagPrincipal & ">")
                End If
                ' Each level indents by three spaces. For example, the top principal tag is at
                ' column 0, its items at 3, the item fields at 6, a nested principal tag at 6 and
                ' its items at 9.
                locEspacamento = parEspacamento & CNT_ESPACAMENTO_PADRAO
            Else
                'Caso não tenha tag principal, mantém o ENTER para a identação
                locEspacamento = parEspacamento
            End If

            'Imprimir registros do XML
            parArquivoTCE.Dados.MoveFirst()
            While parArquivoTCE.Dados.EOF = False
                ' A "TagItem" column in the record overrides the class-wide item tag for that
                ' record only.
                If parArquivoTCE.Dados.FieldExists("TagItem") = True Then
                    locTagItem = parArquivoTCE.Dados.FieldByName("TagItem").AsString
                Else
                    locTagItem = parArquivoTCE.tagItem
                End If

                'Verifica se imprime as TAGs de inicializaç?o do item
                If locTagItem <> vbNullString Then
                    'Identação para o item
                    FilePrintLine6(parArquivo, locEspacamento & "<" & If(parArquivoTCE.XmlNamespaceTagItem <> vbNullString, parArquivoTCE.XmlNamespaceTagItem & ":", vbNullString) & locTagItem & ">")
                    locEspacamentoItem = locEspacamento & CNT_ESPACAMENTO_PADRAO
                Else
                    'Mantém o acompanhamento da tag principal
                    locEspacamentoItem = locEspacamento
                End If

                'Imprime os dados do item
                For locIndice = 1 To parArquivoTCE.Dados.FieldCount
                    If parArquivoTCE.Campos.FieldExists(parArquivoTCE.Dados.Field(locIndice).Name) = True Then
                        'Checa se o campo será impresso de acordo com o container "Campos" do arquivo
                        If parArquivoTCE.Dados.Field(locIndice).DataType = SULibrary.enuContainerDataType.CONTAINER_OBJECT_TYPE Then
                            'Caso o container seja um objeto de "parArquivoTCE", executará esta procedure recursivamente
                            If TypeOf parArquivoTCE.Dados.Field(locIndice).AsObject Is clsAS_ArquivoTCE Then
                                Me.subImprimeRegistrosXML(parArquivo, CArquivoTCE(parArquivoTCE.Dados.Field(locIndice).AsObject), parDataInicial, parDataFinal, locEspacamentoItem)
                            End If
                        Else
                            If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).Imprimir = True Then
                                If funImprimeVazio(parArquivoTCE, locIndice) Then
                                    'Imprime os comentários no XML antes do campo
                                    If parArquivoTCE.Comentarios.LocateWhere("Indice = " & parArquivoTCE.Dados.Index & " AND Campo = '" & parArquivoTCE.Dados.Field(locIndice).Name & "'", True) = True Then
                                        FilePrintLine6(parArquivo, locEspacamentoItem & "<!-- " & parArquivoTCE.Comentarios.FieldByName("Comentario").AsString & " -->")
                                    End If
                                    'Cria identação padronizada para o elemento
                                    locValorFormatado = funFormataCampo(parArquivoTCE.Dados.Field(locIndice).Value, CType(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject, clsAS_CampoArquivoTCE))
                                    If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).TipoDado = enuTipoDado.Caracter Then
                                        ' Only character fields are wrapped in CDATA. Other types
                                        ' are written into the element as formatted.
                                        locValorFormatado = "<![CDATA[" & locValorFormatado & "]]>"
                                    End If
                                    'Imprime o elemento
                                    FilePrintLine6(parArquivo, locEspacamentoItem & "<" & If(parArquivoTCE.XmlNamespaceTagPropriedade <> vbNullString, parArquivoTCE.XmlNamespaceTagPropriedade & ":", vbNullString) & parArquivoTCE.Dados.Field(locIndice).Name & ">" & locValorFormatado & "</" & If(parArquivoTCE.XmlNamespaceTagPropriedade <> vbNullString, parArquivoTCE.XmlNamespaceTagPropriedade & ":", vbNullString) & parArquivoTCE.Dados.Field(locIndice).Name & ">")
                                End If
                            End If
                        End If
                    End If
                Next

                'Imprime as TAGs de encerramento do item, caso exista
                If locTagItem <> vbNullString Then FilePrintLine6(parArquivo, locEspacamento & "</" & If(parArquivoTCE.XmlNamespaceTagItem <> vbNullString, parArquivoTCE.XmlNamespaceTagItem & ":", vbNullString) & locTagItem & ">")

                parArquivoTCE.Dados.MoveNext()
            End While

            'Imprime encerramento da tag principal, caso exista
            If parArquivoTCE.tagPrincipal <> vbNullString Then FilePrintLine6(parArquivo, parEspacamento & "</" & If(parArquivoTCE.XmlNamespaceTagPrincipal <> vbNullString, parArquivoTCE.XmlNamespaceTagPrincipal & ":", vbNullString) & parArquivoTCE.tagPrincipal & ">")
        End If
    End Sub

    Private Function funImprimeVazio(ByVal parArquivoTCE As clsAS_ArquivoTCE, ByVal locIndice As Integer) As Boolean
        If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).ImprimeVazio = True Then
            ' Fields marked ImprimeVazio are always written.
            funImprimeVazio = True
        ElseIf (CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).TipoDado = enuTipoDado.Inteiro Or CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).TipoDado = enuTipoDado.Data) Then
            If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).ImprimeVazio = False Then
                If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).ZeroIsNull = True Then
                    ' Integer and date fields with ZeroIsNull are left out only when their
                    ' formatted text is empty.
                    If funFormataCampo(parArquivoTCE.Dados.Field(locIndice).Value, CType(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject, clsAS_CampoArquivoTCE)) = vbNullString Then
                        funImprimeVazio = False
                    Else
                        funImprimeVazio = True
                    End If
                Else
                    funImprimeVazio = True
                End If
            End If

        Else
            ' Money and boolean fields are always written. Character fields are left out only when
            ' their formatted text is empty.
            If CCampoArquivoTCE(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject).TipoDado <> enuTipoDado.Caracter Then
                funImprimeVazio = True
            Else
                If funFormataCampo(parArquivoTCE.Dados.Field(locIndice).Value, CType(parArquivoTCE.Campos.FieldByName(parArquivoTCE.Dados.Field(locIndice).Name).AsObject, clsAS_CampoArquivoTCE)) <> vbNullString Then
                    funImprimeVazio = True
                Else
                    funImprimeVazio = False
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' Função que gera um arquivo de crítica
    ''' </summary>
    ''' <param name="parCaminhoArquivo"></param>
    ''' <param name="parNomeArquivo"></param>
    ''' <remarks></remarks>
    Private Sub subGeraCriticas(ByVal parCaminhoArquivo As String, ByVal parNomeArquivo As String, ByVal parRemoverRegistrosRepetidos As Boolean)
        Dim locArquivo As Int16
        Dim locCaminhoNovoArquivo As String = ""

        Select Case glbPrefeitura.UF
            Case enuUF.RioGrandeOeste, enuUF.SaoPaulo

                ' For example, a name "BALANCETE" with the timestamp off produces
                ' "Ocorre_BALANCETE.TXT" in the same directory as the data file.
                locCaminhoNovoArquivo = parCaminhoArquivo & If(Right(parCaminhoArquivo, 1) = "\", vbNullString, "\") & "Ocorre" & "_" & parNomeArquivo & ".TXT"

                'Abre arquivo para geração do arquivo de crítica
                locArquivo = FreeFile6(0)
                FileOpen6(locArquivo, locCaminhoNovoArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                'Imprimir críticas na memória em um arquivo
                Call subImprimeCriticas(locArquivo, parRemoverRegistrosRepetidos)

                'Fecha arquivo de geração do arquivo de crítica
                FileClose6(locArquivo)

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Função que realmente imprime as críticas no arquivo
    ''' </summary>
    ''' <param name="parArquivo"></param>
    ''' <remarks></remarks>
    Private Sub subImprimeCriticas(ByVal parArquivo As Int16, ByVal parRemoverRegistrosRepetidos As Boolean)
        Dim locIndice As Int16
        Dim locCampos As String = ""

        'Removendo Registros Repetidos
        If parRemoverRegistrosRepetidos = True Then

            locCampos = vbNullString

            'Carrega os campos utilizados na função
            For locIndice = 1 To glfCriticas.FieldCount
                If locCampos <> vbNullString Then locCampos = locCampos & ","

                locCampos = locCampos & glfCriticas.Field(locIndice).Name
            Next

            'Executa função para remover os registros repetidos
            RemoverRegistrosRepetidos(locCampos, glfCriticas)
        End If

        'Inicia a impressão
        glfCriticas.MoveFirst()
        While glfCriticas.EOF = False
            'Recupera valores e imprime texto
            FilePrintLine6(parArquivo, glfCriticas.FieldByName("TipoCritica").AsString & glfCriticas.FieldByName("Descricao").AsString)
            glfCriticas.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Converte um objeto para "clsAS_CampoArquivoTCE"
    ''' </summary>
    ''' <param name="parObjeto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CCampoArquivoTCE(ByVal parObjeto As Object) As clsAS_CampoArquivoTCE
        CCampoArquivoTCE = CType(parObjeto, clsAS_CampoArquivoTCE)
    End Function

    ''' <summary>
    ''' Function que converte um objeto para "clsAS_ArquivoTCE"
    ''' </summary>
    ''' <param name="parObjeto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CArquivoTCE(ByVal parObjeto As Object) As clsAS_ArquivoTCE
        CArquivoTCE = CType(parObjeto, clsAS_ArquivoTCE)
    End Function

    ''' <summary>
    ''' Function que retorna o campo descrito no parâmetro
    ''' </summary>
    ''' <param name="parCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CampoArquivoTCE(ByVal parCampo As String) As clsAS_CampoArquivoTCE
        ' For a field added as clsArquivoTCE the stored object is a clsAS_ArquivoTCE, so CType
        ' throws InvalidCastException.
        CampoArquivoTCE = CType(glfCampos.FieldByName(parCampo).AsObject, clsAS_CampoArquivoTCE)
    End Function

    ''' <summary>
    ''' Function que formata o valor de acordo com a máscara descrita no container
    ''' </summary>
    ''' <param name="parValor"></param>
    ''' <param name="parCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funFormataCampo(ByVal parValor As Object, ByVal parCampo As clsAS_CampoArquivoTCE) As String
        funFormataCampo = vbNullString
        'Recupera descrição do campo para validação
        If parCampo.Formatar = False Then
            'Caso não prate formatação, o valor será retornado da mesma forma em formato String
            funFormataCampo = parValor
        ElseIf parCampo.Mascara <> vbNullString Then
            'Caso a variável parCampo contenha alguma máscara, ela deverá ser aplicada
            funFormataCampo = format6(parValor, parCampo.Mascara, 0, 0)
            ' Keeps the rightmost Tamanho characters. For example, mask "000000" turns 42 into
            ' "000042", and Tamanho 4 gives "0042".
            funFormataCampo = Right(funFormataCampo, parCampo.Tamanho)
        Else


            'Procurando o ente
            Select Case glbPrefeitura.UF
                Case enuUF.RioGrandeOeste
                    funFormataCampo = funFormataCampoRS(parValor, parCampo)
                Case enuUF.SaoPaulo
                    funFormataCampo = funFormataCampoSP(parValor, parCampo)
                ' The message box appears once for every field formatted, and the field is written
                ' empty.
                Case Else
                    supSMsgBox("Parametrização incorreta.", 48)
                    funFormataCampo = ""
            End Select
        End If
    End Function

    Private Function funFormataCampoRS(ByVal parValor As Object, ByVal parCampo As clsAS_CampoArquivoTCE) As String
        Dim locCasas As Int16
        Dim locDecimal As String = ""

        ' Boolean fields match no case, so this function returns Nothing and the field is written
        ' empty.
        Select Case parCampo.TipoDado
            Case enuTipoDado.Inteiro
                'Trata os valores nulos para impressão em branco
                If IsNull(parValor) Then
                    funFormataCampoRS = vbNullString
                Else
                    ' Only "/", "\", "-" and spaces are removed. For example, "123-4" becomes
                    ' "1234".
                    parValor = Replace(Replace(Replace(Replace(parValor, "/", ""), "\", ""), "-", ""), " ", "")
                    'Trata o preenchimento de tamanho (zeros a esquerda)
                    If parCampo.PreencherTamanho = True And Len6(parValor) < parCampo.Tamanho Then
                        ' For example, "1234" with Tamanho 6 becomes "001234". Without padding,
                        ' Left keeps the leftmost Tamanho characters, so "1234567" with Tamanho 6
                        ' becomes "123456".
                        funFormataCampoRS = String6(parCampo.Tamanho - Len6(parValor), "0") & parValor
                    Else
                        funFormataCampoRS = Left(CStr(parValor), parCampo.Tamanho)
                    End If
                End If
            Case enuTipoDado.Data
                'Trata os valores nulos para impressão em branco
                If IsNull(parValor) Then
                    parValor = vbNullString
                Else
                    Select Case parCampo.TipoData
                        Case enuTipoData.Data
                            ' Rio Grande do Norte uses day/month/year. The São Paulo formatter
                            ' writes year-month-day.
                            parValor = format6(parValor, "DD/MM/YYYY", 0, 0)
                        Case enuTipoData.ano
                            parValor = format6(parValor, "YYYY", 0, 0)
                    End Select
                End If

                funFormataCampoRS = parValor
            Case enuTipoDado.Caracter
                'Trata os valores nulos para impressão em branco
                If IsNull(parValor) Then
                    funFormataCampoRS = vbNullString
                Else
                    parValor = Trim(parValor)
                    'Removem quebras de linhas, enters e tab
                    parValor = Replace(parValor, vbCrLf, vbNullString)
                    parValor = clsString.funRemoveEnterETab(parValor)
                    parValor = Replace(parValor, vbCr, "")
                    parValor = Replace(parValor, vbLf, "")
                    'Trata o preenchimento de tamanho (zeros a esquerda)
                    If parCampo.PreencherTamanho = True And Len6(parValor) < parCampo.Tamanho Then
                        ' Pads on the right with spaces. For example, "abc" with Tamanho 5 becomes
                        ' "abc  ".
                        funFormataCampoRS = parValor & String6(parCampo.Tamanho - Len6(parValor), " ")
                    Else
                        funFormataCampoRS = Left(parValor, parCampo.Tamanho)
                    End If
                End If
            Case enuTipoDado.moeda
                'Muda vírgula para ponto
                If IsNull(parValor) Or parValor = Nothing Then parValor = 0

                parValor = Replace(parValor, ".", ",")
                parValor = supConverteNumeroFormatoAmericano(parValor)

                parValor = Replace(parValor, ".", ",")

                'Trata o preenchimento de tamanho (zeros a esquerda)
                If parCampo.PreencherTamanho = True And Len6(parValor) < parCampo.Tamanho Then
                    funFormataCampoRS = String6(parCampo.Tamanho - Len6(parValor), " ") + parValor
                Else
                    funFormataCampoRS = parValor
                End If

                ' For example, CasasDecimais 2 builds the pattern "#0.00". With 0 the pattern is
                ' "#0".
                If parCampo.CasasDecimais > 0 Then
                    locDecimal = "."
                    For locCasas = 1 To parCampo.CasasDecimais
                        locDecimal = locDecimal & "0"
                    Next
                End If

                funFormataCampoRS = format6(funFormataCampoRS, "#0" & locDecimal, 0, 0)

                ' Requires the formatted text to contain a comma, because everything before the
                ' first comma is the integer part. The integer part keeps at most Tamanho
                ' rightmost characters, and the last CasasDecimais characters become the decimals.
                ' For example, where the format yields "1234,50" with Tamanho 3, the result is
                ' "234,50".
                funFormataCampoRS = Right(Mid(funFormataCampoRS, 1, InStr(1, funFormataCampoRS, ",") - 1), parCampo.Tamanho) & "," & Right(funFormataCampoRS, parCampo.CasasDecimais)

                'Verifica se está configurado para não imprimir campos 0
                If parCampo.Obrigatorio = False And funFormataCampoRS = format6(0, "#0" & locDecimal, 0, 0) Then
                    funFormataCampoRS = ""
                End If
        End Select
    End Function

    Private Function funFormataCampoSP(ByVal parValor As Object, ByVal parCampo As clsAS_CampoArquivoTCE) As String
        Dim locCasas As Int16
        Dim locDecimal As String = ""

        Select Case parCampo.TipoDado
            Case enuTipoDado.Inteiro
                'Trata os valores nulos para impressão em branco
                If IsNull(parValor) Then
                    funFormataCampoSP = vbNullString
                Else
                    parValor = Replace(Replace(Replace(Replace(parValor, "/", ""), "\", ""), "-", ""), " ", "")
                    'Trata o preenchimento de tamanho (zeros a esquerda)
                    If parCampo.PreencherTamanho = True And Len6(parValor) < parCampo.Tamanho Then
                        funFormataCampoSP = String6(parCampo.Tamanho - Len6(parValor), "0") & parValor
                    Else
                        funFormataCampoSP = Left(CStr(parValor), parCampo.Tamanho)
                    End If

                End If
            Case enuTipoDado.Data

                If IsNull(parValor) Then
                    parValor = vbNullString
                Else
                    Select Case parCampo.TipoData
                        Case enuTipoData.Data
                            ' A TipoData other than Data or ano leaves the value unchanged before
                            ' it is returned as text.
                            parValor = format6(parValor, "YYYY-MM-DD", 0, 0)
                        Case enuTipoData.ano
                            parValor = format6(parValor, "YYYY", 0, 0)
                    End Select

                End If

                funFormataCampoSP = parValor
            Case enuTipoDado.Caracter
                'Trata os valores nulos para impressão em branco
                If IsNull(parValor) Then
                    funFormataCampoSP = vbNullString
                Else
                    parValor = Trim(parValor)
                    'Removem quebras de linhas, enters e tab
                    parValor = Replace(Replace(parValor, "\n", vbNullString), "\r", vbNullString)
                    parValor = clsString.funRemoveEnterETab(parValor)
                    parValor = fugRemoveCaracteresEspeciais_Padrao_ISO_8859_1(parValor)
                    'Trata o preenchimento de tamanho (espaço a direita)
                    If parCampo.PreencherTamanho = True And Len6(parValor) < parCampo.Tamanho Then
                        funFormataCampoSP = parValor & String6(parCampo.Tamanho - Len6(parValor), " ")
                    Else
                        funFormataCampoSP = Left(parValor, parCampo.Tamanho)
                    End If

                End If
            Case enuTipoDado.moeda
                'Muda vírgula para ponto
                If IsNull(parValor) Or parValor = Nothing Then parValor = 0

                parValor = Replace(parValor, ".", ",")
                parValor = supConverteNumeroFormatoAmericano(parValor)

                parValor = Replace(parValor, ".", ",")
                'Trata o preenchimento de tamanho (zeros a esquerda)
                If parCampo.PreencherTamanho = True And Len6(parValor) < parCampo.Tamanho Then
                    funFormataCampoSP = String6(parCampo.Tamanho - Len6(parValor), " ") + parValor
                Else
                    funFormataCampoSP = parValor
                End If

                If parCampo.CasasDecimais > 0 Then
                    locDecimal = "."
                    For locCasas = 1 To parCampo.CasasDecimais
                        locDecimal = locDecimal & "0"
                    Next
                End If

                ' Unlike funFormataCampoRS, this does not cut the integer part to Tamanho and
                ' never blanks zero amounts. Tamanho only affects the left padding above.
                funFormataCampoSP = format6(funFormataCampoSP, "#0" & locDecimal, 0, 0)
                'Muda vírgula para ponto
                funFormataCampoSP = supConverteNumeroFormatoAmericano(funFormataCampoSP)
        End Select
    End Function
    Friend Enum enuTipoArquivoGeracao
        Texto = 0
        XML = 1
    End Enum

    'Criticas pertencentes ao arquivo (TCE)
    Public ReadOnly Property Criticas() As SULibrary.clsContainer
        Get
            Criticas = glfCriticas
        End Get
    End Property

    'Fun??o que copia as cr?ticas dos arquivos (TCE) - que ficam armazenadas nas cr?ticas da classes orienta??o cont?bil/or?ament?ria
    Public Sub CopiaCriticas()
        Dim locIndice As Int16

        For locIndice = 1 To glfDados.FieldCount
            If glfDados.Field(locIndice).DataType = SULibrary.enuContainerDataType.CONTAINER_OBJECT_TYPE And glfCampos.FieldExists(glfDados.Field(locIndice).Name) = True Then
                If Not glfDados.Field(locIndice).AsObject Is Nothing Then
                    If CArquivoTCE(glfDados.Field(locIndice).AsObject).Criticas.Count > 0 Then
                        ' Brings the critiques of the current record's child objects into this
                        ' object. GeraArquivo writes only glfCriticas, so this must run before
                        ' GeraArquivo for child critiques to be counted and saved.
                        glfCriticas.LoadFromContainer(CArquivoTCE(glfDados.Field(locIndice).AsObject).Criticas, "", True)
                    End If
                End If
            End If
        Next

    End Sub

    Public Function funProcessoPermiteInformarDespesa(pnrProcesso As Int32, pdtAnoProcesso As Int16, pcdTipoProcesso As Int16) As Boolean
        Dim locSQL As String = Nothing
        Dim locContainer As New SULibrary.clsContainer


        funProcessoPermiteInformarDespesa = True

        locSQL += " Select cdTipoModalidade, idConcessao, inRegistroPreco "
        locSQL += " from PROCESSOLICITATORIO pc"
        locSQL += " inner join ITEMOBJETO Ito  "
        locSQL += "       on ito.nrProcesso = PC.nrProcesso "
        locSQL += "       and ito.dtAnoProcesso = pc.dtAnoProcesso "
        locSQL += "    and ito.cdTipoProcesso = pc.cdTipoProcesso  "
        locSQL += " Where pc.nrProcesso = " & pnrProcesso
        locSQL += " and pc.dtAnoProcesso =  " & pdtAnoProcesso
        locSQL += " and pc.cdTipoProcesso = " & pcdTipoProcesso

        locContainer.LoadFromSQL(locSQL, glbDataBaseODBC, 512, False)

        ' Only the first row of the join is examined. A process with no matching item rows returns
        ' False.
        If locContainer.Count > 0 Then
            Select Case locContainer.FieldByName("cdTipoModalidade").AsInteger

                Case 1 'tomada de preco
                    If locContainer.FieldByName("inRegistroPreco").AsInteger = True Then
                        funProcessoPermiteInformarDespesa = False
                    End If
                    ' For this modality, a nonzero idConcessao returns True even when
                    ' inRegistroPreco set False above.
                    If locContainer.FieldByName("idConcessao").AsInteger = 0 Then
                    Else
                        funProcessoPermiteInformarDespesa = True
                    End If
                Case 5 ' convite
                    funProcessoPermiteInformarDespesa = False

                Case 6 ' concorrencia
                    funProcessoPermiteInformarDespesa = False

                Case 7 ' leilao
                    funProcessoPermiteInformarDespesa = False

                Case 8 ' dispensa
                    If locContainer.FieldByName("inRegistroPreco").AsInteger = True Then
                        funProcessoPermiteInformarDespesa = False
                    End If

                ' Modalities not listed keep the initial True.
                Case Else 'Nao tem controle para os demais tipos de modalidades
            End Select
        Else
            funProcessoPermiteInformarDespesa = False
        End If

        locContainer = Nothing

    End Function

End Class
