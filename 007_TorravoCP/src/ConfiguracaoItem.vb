''' <summary>
''' Holds one configured item's accounting account, together with audit data for the last change to
''' it: the user code, the timestamp and a flag saying the account was changed. Inicializar sets the
''' starting account and account type without setting the flag. AlterarContaContabil and
''' InformarContaContabil replace the account later and record who changed it and when.
''' AlterarContaContabil can first check the new account against the previous-period setup through
''' ConfigReceitaContaSrv and stops with False if that check fails.
''' </summary>
Public Class ConfiguracaoItem
    Private glfContaContabil As ContaContabil
    Private glfTipoContaId As Integer
    ''' <summary>
    ''' Set to True by AlterarContaContabil when the account id differs, and by
    ''' InformarContaContabil every time; no member here ever sets it back to False.
    ''' </summary>
    Private glfContaFoiAlterada As Boolean
    Private glfItemId As Integer
    Private glfSituacao As Integer
    Private glfUsuario As String
    Private glfDataAlteracao As Date
    Private glfEhContaPadrao As EnumEhContaPadrao
    Private glfContaContabilOrigem As Integer

    Public Property DataAlteracao() As Date
        Get
            DataAlteracao = glfDataAlteracao
        End Get
        Set
            glfDataAlteracao = value
        End Set
    End Property


    Public Property EhContaPadrao() As EnumEhContaPadrao
        Get
            EhContaPadrao = glfEhContaPadrao
        End Get
        Set
            glfEhContaPadrao = value
        End Set
    End Property

    Public Property Situacao() As Integer
        Get
            Situacao = glfSituacao
        End Get
        Set
            glfSituacao = value
        End Set
    End Property

    Public Property Usuario() As String
        Get
            Usuario = glfUsuario
        End Get
        Set
            glfUsuario = value
        End Set
    End Property

    Public Property ItemId() As Integer
        Get
            ItemId = glfItemId
        End Get
        Set
            glfItemId = value
        End Set
    End Property

    Public ReadOnly Property ContaContabil() As ContaContabil
        Get
            ContaContabil = glfContaContabil
        End Get
    End Property

    Public Property ContaContabilOrigem() As Integer
        Get
            ContaContabilOrigem = glfContaContabilOrigem
        End Get
        Set
            glfContaContabilOrigem = value
        End Set
    End Property


    Public ReadOnly Property ContaFoiAlterada() As Boolean
        Get
            ContaFoiAlterada = glfContaFoiAlterada
        End Get
    End Property

    Public ReadOnly Property TipoContaId() As Integer
        Get
            TipoContaId = glfTipoContaId
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when the optional previous-period lookup fails, and then leaves the item
    ''' untouched. Otherwise it returns True, whether or not the account actually changed.
    ''' parIDTipoConta and parIDNaturezaReceita are used only on that lookup path.
    ''' </summary>
    Public Function AlterarContaContabil(parNovaConta As ContaContabil, parMensagem As String, Optional parTrocarPorContaExercicioAnterior As Boolean = False, Optional parIDTipoConta As Integer = 0, Optional parIDNaturezaReceita As Integer = 0) As Boolean
        If parTrocarPorContaExercicioAnterior Then
            Dim objReceitaConta As New ConfigReceitaContaSrv
            ' The service is set up for 1 January of glbExercicio, built as a "01/01/..." text, so
            ' CDate's reading of it depends on the current culture's date order.
            If Not objReceitaConta.Inicializar(CDate("01/01/" & glbExercicio), False, False) Then
                AlterarContaContabil = False
                Exit Function
            End If

            If Not objReceitaConta.ObterContaContabilVigenciaAnterior(parNovaConta, parIDTipoConta, parIDNaturezaReceita) Then
                AlterarContaContabil = False
                Exit Function
            End If
        End If

        ' glfContaContabil must already be set by Inicializar or InformarContaContabil, or reading
        ' ContaContabilId here throws. The same id returns True without stamping user, date or the
        ' change flag.
        If glfContaContabil.ContaContabilId = parNovaConta.ContaContabilId Then
            AlterarContaContabil = True
        Else
            glfContaContabil = parNovaConta
            ' With glbLicencaUsoCliente True, user code 42 is stored as "0000042"; otherwise the
            ' fixed code "0002000" is stored.
            glfUsuario = IIf(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbLicencaUsoCliente, Format(glbcdUsuarioAutentica, "0000000"), "0002000")
            glfDataAlteracao = Date.Now
            glfContaFoiAlterada = True
            AlterarContaContabil = True
        End If

    End Function

    ''' <summary>
    ''' Unlike AlterarContaContabil, it does no id comparison, so it marks the item as changed even
    ''' when the same account is passed.
    ''' </summary>
    Public Function InformarContaContabil(parContaContabil As ContaContabil) As Boolean
        glfContaContabil = parContaContabil
        glfUsuario = IIf(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbLicencaUsoCliente, Format(glbcdUsuarioAutentica, "0000000"), "0002000")
        glfDataAlteracao = Date.Now
        glfContaFoiAlterada = True
        InformarContaContabil = True
    End Function


    Public Function Inicializar(parContaContabil As ContaContabil, parTipoContaId As Integer) As Boolean
        glfTipoContaId = parTipoContaId
        glfContaContabil = parContaContabil
        ' In the licensed case the user is left empty rather than formatted, so a fresh item
        ' carries no user until an account change stamps one.
        glfUsuario = IIf(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbLicencaUsoCliente, "", "0002000")
        glfDataAlteracao = Date.Now
        Inicializar = True
    End Function


End Class
