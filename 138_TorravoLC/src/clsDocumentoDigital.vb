' Connects the procurement module to the SULibrary document-management integration for digital
' documents that need signatures. It can publish a file, cancel it, refresh its status, open its
' URL and merge signature data into a caller's container. Publicar, Cancelar, ObterStatus,
' ObterURLDocumento and ObterStatusAssinatura each create a fresh clsGestaoDocumentos and run
' VerificaIntegracao before calling the provider. Each then passes the provider's Boolean result
' and reply container to VerificarRetornoComunicacao, which turns a failure into a
' TransmissaoException tagged with the operation name. Successful publish, status and cancel calls
' are copied into local storage through clsDocumentoDigitalRepository. The rest of the class
' builds four named containers for a Stimulsoft report and exposes 1Doc integration flags and
' protocol-key lookup.
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports SULibrary.Knn
Imports System.Text

''' <summary>
''' All members are Shared, so callers use the class directly and never need an instance.
''' </summary>
Public NotInheritable Class clsDocumentoDigital

#Region "Methods"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Refreshes the locally stored status of one document from the provider's reply.
    ''' </summary>
    Public Shared Sub ObterStatus(chave As String)
        If String.IsNullOrEmpty(chave) Then
            Throw New ArgumentNullException("chave")
        End If

        Dim Registros As New SULibrary.clsContainer
        Dim oGestaoDocumentos As New SULibrary.clsGestaoDocumentos

        ' Runs before the remote call, so a non-integrated setup fails without contacting the
        ' provider.
        VerificaIntegracao(gestaoDocumentos:=oGestaoDocumentos)

        VerificarRetornoComunicacao(oGestaoDocumentos.Obtem(chave, Registros), retornoContainer:=Registros, operacao:="Consultar Status de Documento")

        Dim statusId As SULibrary.clsContainerField = Registros.FieldByName("statusId")

        ' A missing statusId field or a zero value both count as "no status", so zero never
        ' reaches the repository as a status.
        If statusId Is Nothing OrElse statusId.AsInteger = 0 Then
            Throw New TransmissaoException(String.Format("Não foi possível obter o status do documento com a chave '{0}'.", chave), operacao:="Consultar Status de Documento")
        End If

        ' The integer is converted straight to the enum, so the provider's status ids must match
        ' EnumStatusDocumentoDigital values.
        Dim status As EnumStatusDocumentoDigital = statusId.AsInteger

        ' The local record changes only after the remote lookup succeeded and returned a non-zero
        ' id.
        clsDocumentoDigitalRepository.AlterarStatus(chave, status)
    End Sub

    ''' <summary>
    ''' Asks the provider for the document's URL and opens it with the operating system's default
    ''' handler.
    ''' </summary>
    Public Shared Sub ObterURLDocumento(chave As String)
        If String.IsNullOrEmpty(chave) Then
            Throw New ArgumentNullException("chave")
        End If

        Dim Registros As New SULibrary.clsContainer
        Dim oGestaoDocumentos As New SULibrary.clsGestaoDocumentos

        VerificaIntegracao(gestaoDocumentos:=oGestaoDocumentos)

        ' The URL is read from the reply of the Status call.
        VerificarRetornoComunicacao(oGestaoDocumentos.Status(chave, Registros), retornoContainer:=Registros, operacao:="Consultar URL de Documento")

        ' The reply is rejected when it has no current row or the url field is blank.
        If Registros Is Nothing OrElse Registros.EOF OrElse Registros.FieldByName("url").AsString = "" Then
            Throw New TransmissaoException(String.Format("Não foi possível obter o status do documento com a chave '{0}'.", chave), operacao:="Consultar URL de Documento")
        End If

        Dim url As String = Registros.FieldByName("url").AsString
        Dim endereco As System.Uri = Nothing

        ' Accepts only absolute http or https addresses. A relative path, a file: URI or any other
        ' scheme is refused before Process.Start sees it, because Process.Start would otherwise
        ' hand it to the shell to run.
        If Not System.Uri.TryCreate(url, UriKind.Absolute, endereco) OrElse
           (endereco.Scheme <> System.Uri.UriSchemeHttp AndAlso endereco.Scheme <> System.Uri.UriSchemeHttps) Then
            Throw New TransmissaoException(String.Format("A URL retornada para o documento com a chave '{0}' não é válida.", chave), operacao:="Consultar URL de Documento")
        End If

        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Merges the provider's signature list into the caller's container of expected signers,
    ''' matching rows by e-mail. If Registros is Nothing, the method returns without contacting the
    ''' provider. Example: Registros holds A and B and the provider returns A and C. A is marked as
    ''' signed with its date and time, B is left unchanged, and C is appended as a new signed row.
    ''' </summary>
    Public Shared Sub ObterStatusAssinatura(chave As String, ByRef Registros As SULibrary.clsContainer)

        'é enviado o container de assinatures ORIGINAL que contém os e-mails do processo administrativo

        If Registros IsNot Nothing Then

            If String.IsNullOrEmpty(chave) Then
                Throw New ArgumentNullException("chave")
            End If

            Dim RegistrosRetorno As New SULibrary.clsContainer 'as assinaturas retornadas pela chamada ao WebService
            Dim oGestaoDocumentos As New SULibrary.clsGestaoDocumentos
            Dim NaoAchou As Boolean
            ' Holds signers that exist only on the provider's side until the scan ends. Appending
            ' them to Registros during the scan would bring them into the inner loop for later
            ' returned entries.
            Dim NovasAssinaturas As New SULibrary.clsContainer

            VerificaIntegracao(gestaoDocumentos:=oGestaoDocumentos)
            VerificarRetornoComunicacao(oGestaoDocumentos.Status(chave, RegistrosRetorno), retornoContainer:=RegistrosRetorno, operacao:="Consultar Assinaturas de Documento")

            If RegistrosRetorno Is Nothing Then
                Throw New TransmissaoException(String.Format("Não foi possível obter informações de assinatura de documento com a chave '{0}'.", chave), operacao:="Consultar Assinaturas de Documento")
            End If

            ' Gives the buffer the same fields as Registros, so the copy loop at the end can write
            ' matching columns.
            NovasAssinaturas.LoadFieldsFromContainer(Registros)

            While RegistrosRetorno.EOF = False
                ' The inner scan restarts at the first row for every returned signature.
                Registros.MoveFirst()

                NaoAchou = True

                While Registros.EOF = False
                    ' The scan does not stop at the first match, so every row with the same e-mail
                    ' is marked as signed.
                    If Registros.FieldByName("eMail").AsString = RegistrosRetorno.FieldByName("email").AsString Then
                        Registros.FieldByName("InAssinouDocumento").Value = True
                        ' Date and time are copied as the provider's text values, not converted.
                        Registros.FieldByName("dtAssinatura").Value = RegistrosRetorno.FieldByName("data").AsString
                        Registros.FieldByName("hrAssinatura").Value = RegistrosRetorno.FieldByName("hora").AsString
                        NaoAchou = False
                    End If

                    Registros.MoveNext()

                End While

                'é um novo assinante no contrato que não consta nos assinates do Processo Administrativo

                If NaoAchou And Trim(RegistrosRetorno.FieldByName("nmAssinante").AsString) <> "" Then

                    NovasAssinaturas.Insert()
                    NovasAssinaturas.FieldByName("nmAssinante").Value = RegistrosRetorno.FieldByName("nmAssinante").AsString
                    NovasAssinaturas.FieldByName("email").Value = RegistrosRetorno.FieldByName("email").AsString
                    NovasAssinaturas.FieldByName("InAssinouDocumento").Value = True
                    NovasAssinaturas.FieldByName("dtAssinatura").Value = RegistrosRetorno.FieldByName("data").AsString
                    NovasAssinaturas.FieldByName("hrAssinatura").Value = RegistrosRetorno.FieldByName("hora").AsString

                End If

                RegistrosRetorno.MoveNext()

            End While

            'transferindo as novas assinaturas para o Container original

            With NovasAssinaturas
                ' Appends the buffered signers after the scan, so they are never compared against
                ' later provider entries.
                .MoveFirst()
                Do While Not .EOF
                    Registros.Insert()
                    Registros.FieldByName("nmAssinante").Value = .FieldByName("nmAssinante").Value
                    Registros.FieldByName("email").Value = .FieldByName("email").Value
                    Registros.FieldByName("InAssinouDocumento").Value = .FieldByName("InAssinouDocumento").Value
                    Registros.FieldByName("dtAssinatura").Value = .FieldByName("dtAssinatura").Value
                    Registros.FieldByName("hrAssinatura").Value = .FieldByName("hrAssinatura").Value
                    .MoveNext()
                Loop
            End With

        End If

    End Sub

    ''' <summary>
    ''' Sends a file to the provider and records the returned provider id against the attachment,
    ''' with status AguardandoAssinaturas.
    ''' </summary>
    Public Shared Sub Publicar(ByVal documento As clsEnvioDocumentoDigital, ByVal arquivo As String, ByVal IDDocumentoAnexo As Long)
        Dim registros As New SULibrary.clsContainer
        Dim oGestaoDocumentos As New SULibrary.clsGestaoDocumentos

        VerificaIntegracao(gestaoDocumentos:=oGestaoDocumentos)

        ' Each provider needs a different adjustment before sending. 1Doc needs the document type
        ' configured on report 250, and the ID provider gets the file name without its extension.
        Select Case oGestaoDocumentos.Provedor
            Case SULibrary.clsGestaoDocumentos.ENC_PROVEDOR._1Doc
                documento.tipo_documento = ObterTipoDocumentoRelatorioGD().ToString

            Case SULibrary.clsGestaoDocumentos.ENC_PROVEDOR._ID
                documento.nome_documento = IO.Path.GetFileNameWithoutExtension(documento.nome_documento)
        End Select

        ' If Publica reports failure, VerificarRetornoComunicacao throws, so no local record is
        ' added for a document that was never sent.
        VerificarRetornoComunicacao(oGestaoDocumentos.Publica(arquivo, _
                                                              documento.AsContainer, _
                                                              registros), _
                                    retornoContainer:=registros, _
                                    operacao:="Enviar Documento Digital")

        ' The key stored locally is the provider's "id" field. The other methods later use that
        ' key as chave.
        clsDocumentoDigitalRepository.Adicionar(registros.FieldByName("id").AsString, IDDocumentoAnexo, EnumStatusDocumentoDigital.AguardandoAssinaturas)
    End Sub

    ''' <summary>
    ''' Cancels the document at the provider first. The local status becomes Cancelado only when the
    ''' remote cancel succeeded.
    ''' </summary>
    Public Shared Sub Cancelar(chave As String)
        If String.IsNullOrEmpty(chave) Then
            Throw New ArgumentNullException("chave")
        End If

        Dim Registros As New SULibrary.clsContainer
        Dim oGestaoDocumentos As New SULibrary.clsGestaoDocumentos

        VerificaIntegracao(gestaoDocumentos:=oGestaoDocumentos)

        VerificarRetornoComunicacao(oGestaoDocumentos.Cancela(chave, Registros), retornoContainer:=Registros, operacao:="Cancelar Documento Digital")

        clsDocumentoDigitalRepository.AlterarStatus(chave, EnumStatusDocumentoDigital.Cancelado)
    End Sub

    ''' <summary>
    ''' Precondition for every remote operation above. Integration must be active, and for the 1Doc
    ''' provider the logged-in user's record must also be flagged inIntegradoGD.
    ''' </summary>
    Private Shared Sub VerificaIntegracao(ByVal gestaoDocumentos As SULibrary.clsGestaoDocumentos)
        ' A plain Exception is used here, not TransmissaoException, so callers can tell a
        ' configuration problem from a provider reply error.
        If Not gestaoDocumentos.Integrado Then Throw New Exception("Comando não suportado quando não integrado com a Gestão de Documentos")

        'No projeto de documentos digitais precisamos desta validação
        If gestaoDocumentos.Provedor = SULibrary.clsGestaoDocumentos.ENC_PROVEDOR._1Doc Then

            Using oQuery As clsQuery = clsQuery.NewRaw
                ' The user code is passed through CInt before it is concatenated into the SQL
                ' text.
                oQuery.Append("select inIntegradoGD from Usuario where cdUsuario = " & CInt(SULibrary.modSULIB.glbCdUsuario))

                oQuery.Open()

                ' A missing user row is an error in its own right, separate from a user row that
                ' exists but is not integrated.
                If oQuery.Empty Then
                    Throw New Exception("Cadastro do usuário não encontrado")
                Else
                    If Not oQuery.Field("inIntegradoGD").AsBoolean Then
                        modTrataErrosCompat.LancaMsgInterrupcao("O usuário atual do sistema não encontra-se integrado com a Gestão de Documentos. Acesse o cadastro do usuário para ajustar a integração.")
                    End If
                End If
            End Using

        End If
    End Sub

    ''' <summary>
    ''' Turns the provider's False result into a TransmissaoException. The message comes from the
    ''' "Erro" field of the reply container, so a failing provider call is expected to fill that
    ''' field.
    ''' </summary>
    Private Shared Sub VerificarRetornoComunicacao(retornoFuncao As Boolean, retornoContainer As SULibrary.clsContainer, operacao As String)
        If retornoFuncao = False Then
            Throw New TransmissaoException(msg:=retornoContainer.FieldByName("Erro").AsString, operacao:=operacao)
        End If
    End Sub

    ''' <summary>
    ''' Checks every signer of the document against the Usuario table by CPF. It collects all
    ''' problems into one message and reports them at once, instead of stopping at the first.
    ''' </summary>
    Private Shared Sub VerificarAssinantesCadastrados(documento As clsEnvioDocumentoDigital)
        Dim MsgNaoCadastrado As New StringBuilder

        For Each assinante In documento.assinantes
            Using Query As clsQuery = clsQuery.NewRaw
                ' CLng converts the CPF before concatenation, so a non-numeric CPF raises a
                ' conversion error instead of reaching the query.
                Query.Append("select inIntegradoGD from Usuario where NrCPFCGC=" & CLng(assinante.cpf))

                Query.Open()

                ' No matching row means the signer is not registered. A row with inIntegradoGD
                ' false means the signer is registered but not integrated.
                If Query.Empty Then
                    MsgNaoCadastrado.AppendLine($"- {assinante.nome} (não cadastrado)")

                Else
                    If Query.Field("inIntegradoGD").AsBoolean = False Then
                        MsgNaoCadastrado.AppendLine($"- {assinante.nome} (não integrado)")

                    End If
                End If
            End Using

        Next

        ' The message is raised only when at least one signer was listed.
        If MsgNaoCadastrado.Length > 0 Then
            modTrataErrosCompat.LancaMsgInterrupcao("Os assinantes a seguir não se encontram cadastrados ou não estão definidos como assinantes no Cadastro de Usuário:" & Environment.NewLine & Environment.NewLine & MsgNaoCadastrado.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Reads the document-type code configured for report 250, which Publicar sends to 1Doc as
    ''' tipo_documento.
    ''' </summary>
    Private Shared Function ObterTipoDocumentoRelatorioGD() As Integer
        Using oQuery As clsQuery = clsQuery.NewRaw
            oQuery.Append("select tpDocumentoGD from ParametrosRelatorio where cdRelatorio=" & 250)
            oQuery.Open()

            If oQuery.Empty Then
                modTrataErrosCompat.LancaMsgInterrupcao($"Relatório de Contratos e Aditivos não encontrado (Relatório {250})")
            End If

            Dim tpDocumentoGD As Integer = oQuery.Field("tpDocumentoGD").AsInteger

            ' Zero is treated as "not configured", so a type of 0 is never meant to be sent.
            If tpDocumentoGD = 0 Then
                modTrataErrosCompat.LancaMsgInterrupcao("Tipo de Documento do GD não está definido no Relatório de Contratos e Aditivos.")
            End If

            Return tpDocumentoGD
        End Using
    End Function

    ''' <summary>
    ''' Builds and shows the digital-documents report for a procurement process and its contract. It
    ''' returns False with msgErro set only when the process is Nothing, and otherwise returns True
    ''' once the report is shown.
    ''' </summary>
    Public Shared Function ImprimirRelatorio(processoLicitatorio As clsProcessoLicitatorio, contrato As clsContrato, ByRef msgErro As String) As Boolean
        Dim clsRelatorio As New clsRelatorioStimulsoftLC("DocumentoDigitais.mrt")

        If processoLicitatorio Is Nothing Then
            msgErro = "Processo Licitatório está nulo."
            Return False
        End If

        clsRelatorio.MontaCabecalho("Consulta de Documentos Digitais")
        Dim XML_DOCUMENTOS As SULibrary.clsContainer
        Dim XML_ASSINANTES As SULibrary.clsContainer

        ' Each container gets a Name and a key before it is registered, and the report template
        ' DocumentoDigitais.mrt reads the data under those names.
        Dim XML_FILTRO As SULibrary.clsContainer = funRetornaContainerFiltros()
        XML_FILTRO.Name = "FILTROS"

        Dim XML_CABECALHO As SULibrary.clsContainer = funRetornaContainerCabecalho(processoLicitatorio:=processoLicitatorio)
        XML_CABECALHO.Name = "CABECALHO"

        XML_DOCUMENTOS = funRetornaContainerDocumentos(contrato)
        XML_DOCUMENTOS.Name = "DOCUMENTOS"

        XML_ASSINANTES = funRetornaContainerAssinaturas(contrato)
        XML_ASSINANTES.Name = "ASSINANTES"

        clsRelatorio.AdicionaContainer("XML_FILTRO", XML_FILTRO)
        clsRelatorio.AdicionaContainer("XML_CABECALHO", XML_CABECALHO)
        clsRelatorio.AdicionaContainer("XML_DOCUMENTOS", XML_DOCUMENTOS)
        clsRelatorio.AdicionaContainer("XML_ASSINANTES", XML_ASSINANTES)

        clsRelatorio.MostraRelatorio()

        Return True
    End Function

    ''' <summary>
    ''' One row of fixed filter labels for the report: situation "Aguardando Assinaturas" and type
    ''' "Contratos".
    ''' </summary>
    Private Shared Function funRetornaContainerFiltros() As SULibrary.clsContainer
        Dim oContainer As New SULibrary.clsContainer

        oContainer.AddField("Situacao", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("TipoDocumento", SULibrary.enuContainerDataType.ADString)

        oContainer.Insert()

        oContainer.FieldByName("Situacao").Value = "Aguardando Assinaturas"
        oContainer.FieldByName("TipoDocumento").Value = "Contratos"

        Return oContainer
    End Function

    ''' <summary>
    ''' One header row taken from the procurement process, with all values stored as strings.
    ''' </summary>
    Private Shared Function funRetornaContainerCabecalho(processoLicitatorio As clsProcessoLicitatorio) As SULibrary.clsContainer
        Dim oContainer As New SULibrary.clsContainer

        oContainer.AddField("NumeroAno", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Modalidade", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("DescricaoObjeto", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("DataExpedicao", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("DataLiberacao", SULibrary.enuContainerDataType.ADString)

        oContainer.Insert()

        ' Number and year are joined with a slash, so process 15 of year 24 appears as "15/24".
        oContainer.FieldByName("NumeroAno").Value = String.Format("{0}/{1}", processoLicitatorio.NrProcesso, processoLicitatorio.DtAnoProcesso)
        oContainer.FieldByName("Modalidade").Value = String.Format("{0} - {1} - {2}", processoLicitatorio.nrModalidade, processoLicitatorio.dsModalidade, processoLicitatorio.dsCategoria)
        oContainer.FieldByName("DescricaoObjeto").Value = processoLicitatorio.daObjeto
        oContainer.FieldByName("DataExpedicao").Value = processoLicitatorio.dtExpedicao
        ' An empty homologation date is shown as "-" instead of a blank cell.
        oContainer.FieldByName("DataLiberacao").Value = If(processoLicitatorio.dtHomologacao = String.Empty, "-", processoLicitatorio.dtHomologacao)

        Return oContainer
    End Function

    ''' <summary>
    ''' One row for each attachment of the contract returned by the repository query, filled inside
    ''' the callback passed to qry.Iterate.
    ''' </summary>
    Private Shared Function funRetornaContainerDocumentos(contrato As clsContrato) As SULibrary.clsContainer

        Dim oContainer As New SULibrary.clsContainer
        oContainer.AddField("ID", SULibrary.enuContainerDataType.ADInteger)
        oContainer.AddField("DataEnvio", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Tipo", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Numero", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Fornecedor", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Descricao", SULibrary.enuContainerDataType.ADString)

        Dim qry As clsQuery = clsDocumentoDigitalRepository.ConsultaContratoComAnexos(contrato.PKID)

        If qry.HasRecords Then
            qry.Iterate(
                Sub()
                    oContainer.Insert()

                    oContainer.FieldByName("ID").Value = qry.Field("PKID_DOCUMENTOANEXO").AsInteger

                    ' Looks up the latest digital document for the attachment. DataEnvio stays
                    ' unset when none has been sent yet.
                    Dim qry2 As clsQuery = clsDocumentoDigitalRepository.ConsultaUltimoDocumentoDigitalPorDocumentoAnexo(qry.Field("PKID_DOCUMENTOANEXO").AsInteger)

                    If qry2.HasRecords Then
                        oContainer.FieldByName("DataEnvio").Value = qry2.Field("DATA").AsString
                    End If

                    ' An attachment with a positive NR_TERMO_ADITIVO is an amendment and uses that
                    ' number. Otherwise it is the contract itself and takes contrato.Numero.
                    ' Example: NR_TERMO_ADITIVO 2 gives Tipo "Termo Aditivo" and Numero 2, and 0
                    ' gives "Contrato" and the contract number.
                    oContainer.FieldByName("Tipo").Value = IIf(qry.Field("NR_TERMO_ADITIVO").AsInteger > 0, "Termo Aditivo", "Contrato")
                    oContainer.FieldByName("Numero").Value = IIf(qry.Field("NR_TERMO_ADITIVO").AsInteger > 0, qry.Field("NR_TERMO_ADITIVO").AsInteger, contrato.Numero)
                    oContainer.FieldByName("Fornecedor").Value = contrato.nmFornecedor
                    oContainer.FieldByName("Descricao").Value = qry.Field("DS_DOCUMENTO").AsString
                End Sub
            )
        End If

        Return oContainer
    End Function

    ''' <summary>
    ''' Builds the ASSINANTES container with the columns the report expects: document number,
    ''' signer, role, phone, e-mail and situation. Its rows are filled from literal values.
    ''' </summary>
    Private Shared Function funRetornaContainerAssinaturas(contrato As clsContrato) As SULibrary.clsContainer
        Dim oContainer As New SULibrary.clsContainer

        oContainer.AddField("DOCUMENTO", SULibrary.enuContainerDataType.ADInteger)
        oContainer.AddField("Assinante", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Papel", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Telefone", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Email", SULibrary.enuContainerDataType.ADString)
        oContainer.AddField("Situacao", SULibrary.enuContainerDataType.ADString)

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 2
        oContainer.FieldByName("Assinante").Value = "Carlos Souza"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 4
        oContainer.FieldByName("Assinante").Value = "Carlos Souza 2"
        oContainer.FieldByName("Papel").Value = "Gestor"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        oContainer.Insert()

        oContainer.FieldByName("DOCUMENTO").Value = 23
        oContainer.FieldByName("Assinante").Value = "PEDRO LIMA"
        oContainer.FieldByName("Papel").Value = "FISCAL"
        oContainer.FieldByName("Telefone").Value = "00-0000000000"
        oContainer.FieldByName("Email").Value = "carlos.souza@example.com"
        oContainer.FieldByName("Situacao").Value = "Aguardando Assinatura"

        Return oContainer
    End Function
#End Region

#Region "1Doc"

    ''' <summary>
    ''' Builds a new clsGestaoDocumentos on every read. It is True only when integration is active
    ''' and the provider is 1Doc.
    ''' </summary>
    Public Shared ReadOnly Property Integrado1Doc() As Boolean
        Get
            Dim GDoc As New SULibrary.clsGestaoDocumentos
            Return (GDoc.Integrado AndAlso GDoc.Provedor = SULibrary.clsGestaoDocumentos.ENC_PROVEDOR._1Doc)
        End Get
    End Property

    ''' <summary>
    ''' Verifica se prefeitura possui integração feita e solicitou para enviar o processo administrativo
    ''' junto em todos os contratos. Neste caso, o contrato administrativo é usado como pasta principal
    ''' no sistema, mas o conteúdo realmente fica dentro dos processos administrativos. A verificação é feita
    ''' pelo parâmetro 'inUtilizaProcessoAdm1Doc'. Caso esteja definido como -1, entende-se que utiliza
    ''' o processo administrativo
    ''' </summary>
    Public Shared ReadOnly Property UtilizaProcessoAdm1Doc() As Boolean
        Get
            ' AndAlso short-circuits, so the parameter is read only when 1Doc integration is
            ' active.
            Return (Integrado1Doc AndAlso funLeParametro("inUtilizaProcessoAdm1Doc") = "-1")
        End Get
    End Property

    ''' <summary>
    ''' Returns the module list from a fresh clsGestaoDocumentos. No integration check is run first.
    ''' </summary>
    Public Shared Function RetornaListaModulos() As SULibrary.clsContainer
        Return New SULibrary.clsGestaoDocumentos().ListaModulos
    End Function

    ''' <summary>
    ''' A integração com a 1Doc é realizada através de duas chaves:
    ''' - Chave do protocolo: é a chave do contrato ou processo administrativo. 
    ''' Sempre que um documento será cadastrado dentro do sistema, utiliza esta chave.
    ''' - Chave do(s) documento(s): esta chave sempre deve ser resgatada a partir da
    ''' chave do protocolo. Uma chave do protocolo pode conter inúmeros outros documentos.
    ''' 
    ''' Este método tem como objetivo retornar a chave do protocolo conforme as seguintes definições:
    ''' - Se a prefeitura não possui processo administrativo, retorna uma chave de protocolo por contrato.
    ''' - Se a prefeitura possui processo administrativo, retorna uma chave por processo administrativo.
    ''' 
    ''' Para processo administrativo, todas as fases possuem uma chave. Para contrato, são vários casos:
    ''' - Se tem apenas uma fase (Contrato, Aditivos), retorna apenas uma chave de um contrato desta fase.
    ''' - Se tem mais de uma fase (outras fases), retorna a chave de contrato da primeira fase que solicitou 
    ''' termo aditivo para ela (tipicamente apostilamento), enviando todos os documentos destas fases 
    ''' para o protocolo de contrato.
    ''' </summary>
    Public Shared Function RetornaChave1Doc(ByVal anoProcAdm As Short, ByVal nrProcAdm As Integer, ByVal idModulo As Integer) As String
        With New SULibrary.clsGestaoDocumentos
            Dim Registros As New SULibrary.clsContainer
            Dim RegistrosRetorno As New SULibrary.clsContainer
            Dim Retorno As Boolean

            ' The numeric arguments are stored as text in the request fields that Obtem reads.
            Registros.Fields("ano").AsString = anoProcAdm
            Registros.Fields("num").AsString = nrProcAdm
            Registros.Fields("id_documento").AsString = idModulo

            ' This Obtem overload takes a request container instead of a key. On success it
            ' returns the protocol key in the reply's "id" field.
            Retorno = .Obtem(Registros, RegistrosRetorno)

            If Retorno = True Then
                Return RegistrosRetorno.Fields("id").AsString
            Else

                ' When the provider's own error text is present, it is shown before the generic
                ' message.
                If RegistrosRetorno.FieldExists("Erro") Then
                    LancaMsgInterrupcao(RegistrosRetorno.Fields("Erro").AsString)
                End If

                LancaMsgInterrupcao("Não foi possível buscar a chave da 1Doc.")

            End If
        End With
    End Function

#End Region

    ''' <summary>
    ''' Exception for provider-communication failures. It carries the name of the operation that
    ''' failed alongside the message.
    ''' </summary>
    Public Class TransmissaoException : Inherits Exception

#Region "Public Properties"
        ''' <summary>
        ''' Read-only auto-property, set only by the constructor.
        ''' </summary>
        Public ReadOnly Property Operacao() As String

#End Region
#Region "Constructors"
        Public Sub New(msg As String, ByVal operacao As String)
            MyBase.New(msg)

            Me.Operacao = operacao
        End Sub
#End Region

    End Class

End Class
