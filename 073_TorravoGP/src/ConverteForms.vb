''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class ConverteForms

    ''' <summary>
    ''' Wraps My.Forms.frmAcerto13slr without keeping any field here. The state lives in My.Forms,
    ''' so both access paths see the same form.
    ''' </summary>
    Public Shared Property frmAcerto13slr As frmAcerto13slr
        Get
            Return My.Forms.frmAcerto13slr
        End Get
        Set(ByVal value As frmAcerto13slr)
            ' Only Nothing or the very instance already held pass My.Forms' check. Any other
            ' frmAcerto13slr object raises ArgumentException.
            My.Forms.frmAcerto13slr = value
        End Set
    End Property

    Public Shared Property frmAlteraEmpresa As frmAlteraEmpresa
        Get
            ' A read after the screen was closed yields a newly constructed frmAlteraEmpresa,
            ' because My.Forms treats a disposed form as absent.
            Return My.Forms.frmAlteraEmpresa
        End Get
        Set(ByVal value As frmAlteraEmpresa)
            My.Forms.frmAlteraEmpresa = value
        End Set
    End Property

    Public Shared Property frmAlteraVerba As frmAlteraVerba
        Get
            Return My.Forms.frmAlteraVerba
        End Get
        Set(ByVal value As frmAlteraVerba)
            My.Forms.frmAlteraVerba = value
        End Set
    End Property

    Public Shared Property frmAtualizaIncidencias As frmAtualizaIncidencias
        Get
            ' The first read runs the form's constructor, so the cost of opening the screen falls
            ' on the first caller.
            Return My.Forms.frmAtualizaIncidencias
        End Get
        Set(ByVal value As frmAtualizaIncidencias)
            My.Forms.frmAtualizaIncidencias = value
        End Set
    End Property

    Public Shared Property frmBac0031 As frmBac0031
        Get
            ' frmBac0031 and each of its lettered siblings are distinct form types with their own
            ' default instances, so closing one leaves the others alive.
            Return My.Forms.frmBac0031
        End Get
        Set(ByVal value As frmBac0031)
            My.Forms.frmBac0031 = value
        End Set
    End Property

    Public Shared Property frmBac0031a As frmBac0031a
        Get
            Return My.Forms.frmBac0031a
        End Get
        Set(ByVal value As frmBac0031a)
            My.Forms.frmBac0031a = value
        End Set
    End Property

    Public Shared Property frmBac0031C As frmBac0031C
        Get
            Return My.Forms.frmBac0031C
        End Get
        Set(ByVal value As frmBac0031C)
            My.Forms.frmBac0031C = value
        End Set
    End Property

    Public Shared Property frmBac0031D As frmBac0031D
        Get
            Return My.Forms.frmBac0031D
        End Get
        Set(ByVal value As frmBac0031D)
            ' Assigning the frmBac0031D already held returns without disposing it.
            My.Forms.frmBac0031D = value
        End Set
    End Property

    Public Shared Property frmBac0031e As frmBac0031e
        Get
            Return My.Forms.frmBac0031e
        End Get
        Set(ByVal value As frmBac0031e)
            My.Forms.frmBac0031e = value
        End Set
    End Property

    Public Shared Property frmBac0031f As frmBac0031f
        Get
            Return My.Forms.frmBac0031f
        End Get
        Set(ByVal value As frmBac0031f)
            My.Forms.frmBac0031f = value
        End Set
    End Property

    Public Shared Property frmBac0031H As frmBac0031H
        Get
            ' The getter never yields Nothing, so a caller cannot check whether frmBac0031H is
            ' open without creating it.
            Return My.Forms.frmBac0031H
        End Get
        Set(ByVal value As frmBac0031H)
            My.Forms.frmBac0031H = value
        End Set
    End Property

    Public Shared Property frmCargaInicial As frmCargaInicial
        Get
            Return My.Forms.frmCargaInicial
        End Get
        Set(ByVal value As frmCargaInicial)
            ' Setting Nothing disposes frmCargaInicial at once, even while it is shown. References
            ' kept elsewhere then point to a disposed form.
            My.Forms.frmCargaInicial = value
        End Set
    End Property

    Public Shared Property frmConversaoDados As frmConversaoDados
        Get
            ' My.Forms holds one instance per thread. Only reads made on the thread that shows
            ' frmConversaoDados return that same object.
            Return My.Forms.frmConversaoDados
        End Get
        Set(ByVal value As frmConversaoDados)
            My.Forms.frmConversaoDados = value
        End Set
    End Property

    Public Shared Property frmConversaoVerbas As frmConversaoVerbas
        Get
            Return My.Forms.frmConversaoVerbas
        End Get
        Set(ByVal value As frmConversaoVerbas)
            My.Forms.frmConversaoVerbas = value
        End Set
    End Property

    Public Shared Property frmDependentesIRFF As frmDependentesIRFF
        Get
            ' Because access is Shared, no ConverteForms object is ever created; the class only
            ' gathers these names.
            Return My.Forms.frmDependentesIRFF
        End Get
        Set(ByVal value As frmDependentesIRFF)
            My.Forms.frmDependentesIRFF = value
        End Set
    End Property

    Public Shared Property frmeSocialConversaodeLogradouroPessoa As frmeSocialConversaodeLogradouroPessoa
        Get
            ' The type is the concrete form, so callers reach the members of
            ' frmeSocialConversaodeLogradouroPessoa without casting.
            Return My.Forms.frmeSocialConversaodeLogradouroPessoa
        End Get
        Set(ByVal value As frmeSocialConversaodeLogradouroPessoa)
            My.Forms.frmeSocialConversaodeLogradouroPessoa = value
        End Set
    End Property

    Public Shared Property frmeSocialConversaodePais As frmeSocialConversaodePais
        Get
            ' Each eSocial conversion screen here has its own default instance, and disposing one
            ' leaves the others untouched.
            Return My.Forms.frmeSocialConversaodePais
        End Get
        Set(ByVal value As frmeSocialConversaodePais)
            My.Forms.frmeSocialConversaodePais = value
        End Set
    End Property

    Public Shared Property frmeSocialConverteIndAdmissao As frmeSocialConverteIndAdmissao
        Get
            Return My.Forms.frmeSocialConverteIndAdmissao
        End Get
        Set(ByVal value As frmeSocialConverteIndAdmissao)
            ' The setter's parameter type keeps other form classes out at compile time. The
            ' run-time check then admits only Nothing or the instance already held.
            My.Forms.frmeSocialConverteIndAdmissao = value
        End Set
    End Property

    Public Shared Property frmExportaImporta As frmExportaImporta
        Get
            Return My.Forms.frmExportaImporta
        End Get
        Set(ByVal value As frmExportaImporta)
            My.Forms.frmExportaImporta = value
        End Set
    End Property

    Public Shared Property frmFormPrincipal As frmFormPrincipal
        Get
            ' frmFormPrincipal and the frmPrincipal further down are separate types, each with its
            ' own default instance.
            Return My.Forms.frmFormPrincipal
        End Get
        Set(ByVal value As frmFormPrincipal)
            My.Forms.frmFormPrincipal = value
        End Set
    End Property

    Public Shared Property frmHistoricofundoPrevidencia As frmHistoricofundoPrevidencia
        Get
            Return My.Forms.frmHistoricofundoPrevidencia
        End Get
        Set(ByVal value As frmHistoricofundoPrevidencia)
            My.Forms.frmHistoricofundoPrevidencia = value
        End Set
    End Property

    Public Shared Property frmImportacaoConv As frmImportacaoConv
        Get
            ' Once the user closes frmImportacaoConv, the stored instance is disposed, and the
            ' next read builds a new one with its controls reset.
            Return My.Forms.frmImportacaoConv
        End Get
        Set(ByVal value As frmImportacaoConv)
            My.Forms.frmImportacaoConv = value
        End Set
    End Property

    Public Shared Property frmImportaFichaFinanceira As frmImportaFichaFinanceira
        Get
            Return My.Forms.frmImportaFichaFinanceira
        End Get
        Set(ByVal value As frmImportaFichaFinanceira)
            My.Forms.frmImportaFichaFinanceira = value
        End Set
    End Property

    Public Shared Property frmInicalizaIntegracaoContabilNova As frmInicalizaIntegracaoContabilNova
        Get
            Return My.Forms.frmInicalizaIntegracaoContabilNova
        End Get
        Set(ByVal value As frmInicalizaIntegracaoContabilNova)
            My.Forms.frmInicalizaIntegracaoContabilNova = value
        End Set
    End Property

    Public Shared Property frmListaIncidencias As frmListaIncidencias
        Get
            ' A background thread reading frmListaIncidencias gets a separate instance, not the
            ' form on screen.
            Return My.Forms.frmListaIncidencias
        End Get
        Set(ByVal value As frmListaIncidencias)
            My.Forms.frmListaIncidencias = value
        End Set
    End Property

    Public Shared Property frmMatriculaDePara As frmMatriculaDePara
        Get
            Return My.Forms.frmMatriculaDePara
        End Get
        Set(ByVal value As frmMatriculaDePara)
            My.Forms.frmMatriculaDePara = value
        End Set
    End Property

    Public Shared Property frmPessoaDuplicada As frmPessoaDuplicada
        Get
            ' The first read of frmPessoaDuplicada runs its constructor on the caller's stack, so
            ' an exception thrown there surfaces at this getter.
            Return My.Forms.frmPessoaDuplicada
        End Get
        Set(ByVal value As frmPessoaDuplicada)
            My.Forms.frmPessoaDuplicada = value
        End Set
    End Property

    Public Shared Property frmPrincipal As frmPrincipal
        Get
            ' Reading frmPrincipal from a screen that runs before it has been opened constructs it
            ' right there.
            Return My.Forms.frmPrincipal
        End Get
        Set(ByVal value As frmPrincipal)
            My.Forms.frmPrincipal = value
        End Set
    End Property

    Public Shared Property frmRefazTotaisFichaFinanceira As frmRefazTotaisFichaFinanceira
        Get
            Return My.Forms.frmRefazTotaisFichaFinanceira
        End Get
        Set(ByVal value As frmRefazTotaisFichaFinanceira)
            ' Through this wrapper, Nothing is the only value that discards
            ' frmRefazTotaisFichaFinanceira. The same instance is ignored and any other value is
            ' rejected.
            My.Forms.frmRefazTotaisFichaFinanceira = value
        End Set
    End Property

    Public Shared Property frmVinculaMatriculaPessoa As frmVinculaMatriculaPessoa
        Get
            ' frmVinculaMatriculaPessoa keeps its field values between reads as long as it is
            ' neither closed nor set to Nothing.
            Return My.Forms.frmVinculaMatriculaPessoa
        End Get
        Set(ByVal value As frmVinculaMatriculaPessoa)
            ' Every property in this class reads and writes exactly one My.Forms member, so adding
            ' a screen means adding one more property of the same shape.
            My.Forms.frmVinculaMatriculaPessoa = value
        End Set
    End Property

End Class
