''' <summary>
''' This class is the single entry point the portal layer calls for payslips, income statements,
''' registration updates, authentication, security questions and licensing. Most public members pass
''' the caller's request container (parDados) and reply container (parRetorno) to one of six helper
''' objects, which write their results into parRetorno. Each helper is created the first time its
''' private property is read and is then kept for the life of this instance, so successive calls
''' made through the same instance share that helper and any state it holds. A few methods skip the
''' helpers and run SQL directly against modGP.glbDatabaseGP to look up company and instance data by
''' numeric key.
''' </summary>
Friend Class clsPortalServidor
    ''' <summary>
    ''' These backing fields hold the cached helpers. Each one stays Nothing until its property
    ''' below is first read, and nothing in this class sets it back to Nothing afterwards.
    ''' </summary>
    Private FieldPerguntaUsuario As clsPortalPerguntaUsuario
    Private FieldAutenticarUsuario As clsPortalAutenticarUsuario
    Private FieldContraCheque As clsPortalContraCheque
    Private FieldComprovanteRendimentos As clsPortalComprovanteRendimentos
    Private FieldAtualizacaoCadastral As clsPortalAtualizacaoCadastral
    Private FieldLicenca As clsPortalLicenca
    Private WithEvents Email2 As SULibrary.clsEmail

    '######################## FUNÇÕES PÚBLICAS
    Public Function BuscarNomeFisico(ByVal parCdEmpresa As Int16) As String
        ' Busca o nome físico da base de dados a partir do código da empresa
        Return SULibrary.modSUSQL.supValorSQL("          SELECT nmFisicoDB FROM GPview_eSocial_Empresa " & _
                                                "  WHERE cdEmpresa =  " & parCdEmpresa, 0, modGP.glbDatabaseGP, "nmFisicoDB", "")
    End Function
    ''' <summary>
    ''' The query goes from the instance to the CNPJs registered for it, then to the companies whose
    ''' NrInscricao equals one of those CNPJs, and returns cdempresa and NmEmpresa. A company
    ''' appears once for each linking PORTAL_INSTANCIA_CNPJ row. An instance with no linked CNPJs
    ''' gives no rows.
    ''' </summary>
    Public Function BuscarEmpresasInstancia(ByVal parIdInstancia As Integer) As SULibrary.clsContainer
        Dim Instrucao As String
        Dim Retorno As New SULibrary.clsContainer

        Instrucao = "         SELECT EMP.cdempresa,EMP.NmEmpresa FROM PORTAL_INSTANCIA INST"
        Instrucao = Instrucao & " INNER JOIN PORTAL_INSTANCIA_CNPJ INST_CNPJ on INST_CNPJ.ID_INSTANCIA = INST.ID "
        Instrucao = Instrucao & " INNER JOIN GPview_eSocial_Empresa EMP ON EMP.NrInscricao = INST_CNPJ.NR_INSCRICAO"
        Instrucao = Instrucao & " WHERE INST.id = " & parIdInstancia

        ' Retorno is created with New before the query runs, so the method never returns Nothing.
        ' Callers must check Count to detect an empty result.
        Retorno.LoadFromSQL(Instrucao, modGP.glbDatabaseGP, 0, False)

        Return Retorno

    End Function
    Public Function BuscarNomeEmpresa(ByVal parCdEmpresa As Integer) As String

        Dim Instrucao As String
        Dim cntNomeEmpresa As New SULibrary.clsContainer

        ' This turns off any active error handler in this procedure, so a failure in the query or
        ' field read goes straight to the caller instead of being swallowed here.
        On Error GoTo 0

        ' The company code is a numeric parameter, so it is concatenated into the statement
        ' directly, with no quotes.
        Instrucao = "SELECT NmEmpresa FROM GPview_eSocial_Empresa WHERE cdempresa = " & parCdEmpresa
        cntNomeEmpresa.LoadFromSQL(Instrucao, modGP.glbDatabaseGP, 0, False)

        Return cntNomeEmpresa.Fields("NmEmpresa").AsString

    End Function
    ''' <summary>
    ''' Only existence matters here, so TOP 1 is enough. The result is True when at least one
    ''' PORTAL_PARAMETROS row refers to the instance, and False when none does.
    ''' </summary>
    Public Function ExisteInstanciaParametrizada(ByVal parIdInstancia As Integer) As Boolean
        Dim cntInstancia As New SULibrary.clsContainer
        cntInstancia.LoadFromSQL("SELECT TOP 1 id FROM PORTAL_PARAMETROS WHERE ID_INSTANCIA = " & parIdInstancia, modGP.glbDatabaseGP, 0, False)
        Return cntInstancia.Count > 0
    End Function
    ''' <summary>
    ''' This reads NM_INSTANCIA from the row whose ID matches the given instance. The value is taken
    ''' from the container's current row as a string.
    ''' </summary>
    Public Function BuscarNomeInstancia(ByVal parIdInstancia As Integer) As String
        Dim cntInstancia As New SULibrary.clsContainer
        cntInstancia.LoadFromSQL("SELECT NM_INSTANCIA FROM PORTAL_INSTANCIA WHERE ID = " & parIdInstancia, modGP.glbDatabaseGP, 0, False)
        Return cntInstancia.Fields("NM_INSTANCIA").AsString
    End Function
    ' LICENCA ----------------------------------------------------------------------------------
    Private ReadOnly Property Licenca As clsPortalLicenca
        Get
            ' The helper is created here only on first access, so a request that never touches
            ' licensing never builds it. Later reads return the same object.
            If Me.FieldLicenca Is Nothing Then
                Me.FieldLicenca = New clsPortalLicenca
            End If
            Return Me.FieldLicenca
        End Get
    End Property
    ' PERGUNTA USUARIO ----------------------------------------------------------------------------------
    Private ReadOnly Property PerguntaUsuario As clsPortalPerguntaUsuario
        Get
            ' The helper is created on first read and reused afterwards, so every call in the
            ' security-question group works with one object per clsPortalServidor instance.
            If Me.FieldPerguntaUsuario Is Nothing Then
                Me.FieldPerguntaUsuario = New clsPortalPerguntaUsuario
            End If
            Return Me.FieldPerguntaUsuario
        End Get
    End Property
    Private ReadOnly Property ContraCheque As clsPortalContraCheque
        Get
            ' The payslip helper is cached the same way. All the ContraCheque forwarding methods
            ' below reach the same instance through this property.
            If Me.FieldContraCheque Is Nothing Then
                Me.FieldContraCheque = New clsPortalContraCheque
            End If
            Return Me.FieldContraCheque
        End Get
    End Property
    Private ReadOnly Property ComprovanteRendimentos As clsPortalComprovanteRendimentos
        Get
            ' The income-statement helper is created on first use and reused by all four
            ' ComprovanteRendimentos methods.
            If Me.FieldComprovanteRendimentos Is Nothing Then
                Me.FieldComprovanteRendimentos = New clsPortalComprovanteRendimentos
            End If
            Return Me.FieldComprovanteRendimentos
        End Get
    End Property
    Private ReadOnly Property AtualizacaoCadastral As clsPortalAtualizacaoCadastral
        Get
            ' The registration-update helper is the most widely shared. The lookup lists, terms of
            ' use, status notice and section or field methods all reach this single cached
            ' instance.
            If Me.FieldAtualizacaoCadastral Is Nothing Then
                Me.FieldAtualizacaoCadastral = New clsPortalAtualizacaoCadastral
            End If
            Return Me.FieldAtualizacaoCadastral
        End Get
    End Property
    Private ReadOnly Property AutenticarUsuario As clsPortalAutenticarUsuario
        Get
            ' The authentication helper is created on first use. It serves login, GUID validation,
            ' AD lookup, the forgotten-password steps and the internal password update, so state
            ' it keeps carries across those calls.
            If Me.FieldAutenticarUsuario Is Nothing Then
                Me.FieldAutenticarUsuario = New clsPortalAutenticarUsuario
            End If
            Return Me.FieldAutenticarUsuario
        End Get
    End Property




    ' ATUALIZAÇÃO CADASTRAL ----------------------------------------------------------------------------------
    Public Function BuscarAnexoSecao(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        ' The method reports True whatever the helper did. The real outcome must be read from
        ' parRetorno.
        Me.AtualizacaoCadastral.BuscarDownloadAnexo(parDados, parRetorno)
        Return True
    End Function
    Public Function BuscarCamposInvisiveis(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Me.AtualizacaoCadastral.ListarCamposInvisiveis(parDados, parRetorno)
        Return True
    End Function
    ''' <summary>
    ''' This lists a worker's companies before login, so it goes through the authentication helper
    ''' even though it sits among the registration calls.
    ''' </summary>
    Public Function BuscarEmpresas(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Me.AutenticarUsuario.BuscarEmpresasFuncionarioSemLogin(parDados, parRetorno)
        Return True
    End Function
    Public Function BuscarCursos(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Me.AtualizacaoCadastral.BuscarCursos(parDados, parRetorno)
        Return True
    End Function
    Public Function BuscarTipoGrauInstrucao(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Me.AtualizacaoCadastral.BuscarGrauInstrucao(parDados, parRetorno)
        Return True
    End Function
    ''' <summary>
    ''' Fixed lookup lists such as visa, nationality and street type need no request data, so only
    ''' the reply container is passed.
    ''' </summary>
    Public Function BuscarTipoVisto(parRetorno As SULibrary.clsContainer) As Boolean
        Me.AtualizacaoCadastral.BuscarTipoVisto(parRetorno)
        Return True
    End Function
    Public Function BuscarTipoNacionalidade(parRetorno As SULibrary.clsContainer) As Boolean
        Me.AtualizacaoCadastral.BuscarNacionalidade(parRetorno)
        Return True
    End Function
    Public Function BuscarTipoLogradouro(parRetorno As SULibrary.clsContainer) As Boolean
        Me.AtualizacaoCadastral.BuscarTipoLogradouro(parRetorno)
    End Function
    ''' <summary>
    ''' As a Sub, this gives no return value. The login result exists only in what the helper writes
    ''' into parRetorno.
    ''' </summary>
    Public Sub AutenticarUsuarioSenha(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer)
        Me.AutenticarUsuario.AutenticarUsuarioSenha(parDados, parRetorno)
    End Sub

    ''' <summary>
    ''' Unlike the registration lookups above, this returns the helper's own Boolean result.
    ''' </summary>
    Public Function BuscarPerguntasParaUsuario(parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.PerguntaUsuario.BuscarPerguntas(parRetorno)
    End Function
    ''' <summary>
    ''' The public name is spelled differently from the helper method it calls,
    ''' ValidarRespostaUsuario. Callers bind to the public name as written here.
    ''' </summary>
    Public Sub ValidarRepostaUsuario(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer)
        Me.PerguntaUsuario.ValidarRespostaUsuario(parDados, parRetorno)
    End Sub

    ''' <summary>
    ''' Every payslip method returns the helper's Boolean unchanged, so a False seen by the caller
    ''' comes from clsPortalContraCheque.
    ''' </summary>
    Public Function ListarContracheques(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.ContraCheque.ListarContracheques(parDados, parRetorno)
    End Function

    Public Function BuscarContracheque(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.ContraCheque.BuscarContracheque(parDados, parRetorno)
    End Function

    Public Function ListarMesesContraCheque(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.ContraCheque.ListarMesesContraCheque(parDados, parRetorno)
    End Function

    Public Function ListarContratosAtivos(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.ContraCheque.ListarContratosAtivos(parDados, parRetorno)
    End Function

    Public Function ValidarContracheque(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.ContraCheque.ValidarContracheque(parDados, parRetorno)
    End Function

    Public Function ListarAnosContraCheque(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean
        Return Me.ContraCheque.ListarAnosContraCheque(parDados, parRetorno)
    End Function
    Public Function ListarAnosComprovanteRendimentos(parDados As SULibrary.clsContainer,
                                                    parRetorno As SULibrary.clsContainer) As Boolean
        Me.ComprovanteRendimentos.ListarAnosComprovanteRendimentos(parDados,
                                                                  parRetorno)
    End Function
    Public Function ListarContratosAtivosComprovanteRendimentos(parDados As SULibrary.clsContainer,
                                                               parRetorno As SULibrary.clsContainer) As Boolean
        Me.ComprovanteRendimentos.ListarContratosAtivosComprovanteRendimentos(parDados,
                                                                             parRetorno)
    End Function
    Public Function BuscarComprovanteRendimentos(parDados As SULibrary.clsContainer,
                                                parRetorno As SULibrary.clsContainer) As Boolean
        Me.ComprovanteRendimentos.BuscarComprovanteRendimentos(parDados,
                                                              parRetorno)
    End Function
    ''' <summary>
    ''' This is the XML form of the income-statement lookup. It is served by the same cached helper
    ''' as BuscarComprovanteRendimentos.
    ''' </summary>
    Public Function BuscarComprovanteRendimentosXML(parDados As SULibrary.clsContainer,
                                                   parRetorno As SULibrary.clsContainer) As Boolean
        Me.ComprovanteRendimentos.BuscarComprovanteRendimentosXML(parDados,
                                                                 parRetorno)
    End Function


    '//----------------------------------------------------------------------------------
    ' AUTENTICAR USUARIO -----------------
    ' Esqueceu a senha 
    Public Sub BuscarDadosEmail(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer)

        ' This is part of the forgotten-password handling. It and GravaDadosEsqueceuSenha use the
        ' same cached helper, so anything the helper keeps between the two calls survives only if
        ' the same clsPortalServidor instance serves both.
        Me.AutenticarUsuario.BuscarDadosEmail(parDados, parRetorno)

    End Sub
    Public Sub GravaDadosEsqueceuSenha(parDados As SULibrary.clsContainer)

        ' No reply container is passed, so the caller receives nothing back from this step.
        Me.AutenticarUsuario.GravaDadosEsqueceuSenha(parDados)

    End Sub
    ' Autentica Usuario automatico e manual ---------------
    Public Sub validaGUID(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer)

        ' GUID validation and the AD lookup below both run on the same authentication helper as
        ' password login.
        Me.AutenticarUsuario.validaGUID(parDados, parRetorno)

    End Sub
    Public Function BuscarAD(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean

        Me.AutenticarUsuario.BuscarAD(parDados, parRetorno)

    End Function


    '--------------- LICENCAS
    Public Function Licencas(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean

        ' This returns the licensing helper's Boolean, so the caller can act on the licence check
        ' directly as well as through parRetorno.
        Return Me.Licenca.ValidarLicencas(parDados, parRetorno)

    End Function
    Public Function NomeCliente(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer) As Boolean

        Return Me.Licenca.NomeCliente(parDados, parRetorno)

    End Function
    Public Sub GeraLogoEmpresa(parDados As SULibrary.clsContainer, parRetorno As SULibrary.clsContainer)

        ' The public name differs from the helper method. The logo data is written by
        ' BuscarLogoEmpresa into parRetorno.
        Me.Licenca.BuscarLogoEmpresa(parDados, parRetorno)

    End Sub
    Public Sub BuscarVersaoDLL(parRetorno As SULibrary.clsContainer)
        ' This needs no request data and only fills parRetorno.
        Me.Licenca.BuscarVersaoDLL(parRetorno)
    End Sub
    Public Function ExibirTermoUso(parDados As SULibrary.clsContainer,
                                  parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.ExibirTermoUso(parDados, parRetorno)
    End Function
    Public Sub AceitarTermoUso(parDados As SULibrary.clsContainer,
                               parRetorno As SULibrary.clsContainer)
        ' The terms of use and the status notice each come as a show and accept pair on the same
        ' cached helper. The accept calls use the same helper instance as the show calls.
        Me.AtualizacaoCadastral.AceitarTermoUso(parDados, parRetorno)
    End Sub
    Public Sub ExibirAvisoStatusCadastral(parDados As SULibrary.clsContainer,
                                          parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.ExibirAvisoStatusCadastral(parDados, parRetorno)
    End Sub
    Public Sub AceitarAvisoStatusCadastral(parDados As SULibrary.clsContainer,
                                           parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.AceitarAvisoStatusCadastral(parDados, parRetorno)
    End Sub
    Public Sub ListarSecoes(parDados As SULibrary.clsContainer,
                            parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.ListarSecoes(parDados, parRetorno)
    End Sub
    Public Sub ListarCampos(parDados As SULibrary.clsContainer,
                            parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.ListarCampos(parDados, parRetorno)
    End Sub
    ''' <summary>
    ''' Returning, cancelling and submitting the registration all act on the same helper instance
    ''' that served ListarSecoes, ListarCampos and CarregarDadosPessoaOriginal.
    ''' </summary>
    Public Sub RetornarCadastro(parDados As SULibrary.clsContainer,
                               parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.RetornarCadastro(parDados, parRetorno)
    End Sub
    Public Sub CancelarCadastro(parDados As SULibrary.clsContainer,
                                parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.CancelarCadastro(parDados, parRetorno)
    End Sub
    Public Sub EnviarCadastro(parDados As SULibrary.clsContainer,
                              parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.EnviarCadastro(parDados, parRetorno)
    End Sub
    Public Sub ListarEstadoCivil(parDados As SULibrary.clsContainer,
                                parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.ListarEstadoCivil(parDados, parRetorno)
    End Sub
    Public Sub ListarRegimeCasamento(parDados As SULibrary.clsContainer,
                                     parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.ListarRegimeCasamento(parDados, parRetorno)
    End Sub
    Public Sub CarregarDadosPessoaOriginal(parDados As SULibrary.clsContainer,
                                           parRetorno As SULibrary.clsContainer)
        Me.AtualizacaoCadastral.CarregarDadosPessoaOriginal(parDados, parRetorno)
    End Sub
    Public Sub AtualizarSenhaInternamente(parDados As SULibrary.clsContainer)
        ' The helper takes three positional strings read from the request fields CPF, CNPJ and
        ' SENHA. Keep this order if the helper signature changes, because swapping two arguments
        ' would still compile.
        Me.AutenticarUsuario.AtualizarSenhaInterno(parDados.Fields("CPF").AsString,
                                              parDados.Fields("CNPJ").AsString,
                                              parDados.Fields("SENHA").AsString)
    End Sub
End Class
