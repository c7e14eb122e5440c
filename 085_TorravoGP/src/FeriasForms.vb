''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class FeriasForms

    ''' <summary>
    ''' Reading it after the window was closed and disposed gives a newly constructed form, not the
    ''' closed one.
    ''' </summary>
    Public Shared Property frmComunicacaoCancFerias As frmComunicacaoCancFerias
        Get
            Return My.Forms.frmComunicacaoCancFerias
        End Get
        Set(ByVal value As frmComunicacaoCancFerias)
            ' Accepts only Nothing or the current instance; assigning another
            ' frmComunicacaoCancFerias object raises ArgumentException.
            My.Forms.frmComunicacaoCancFerias = value
        End Set
    End Property

    ''' <summary>
    ''' Default instances are kept per thread, so a read from a worker thread creates a separate
    ''' window.
    ''' </summary>
    Public Shared Property frmConcessaoFerias As frmConcessaoFerias
        Get
            Return My.Forms.frmConcessaoFerias
        End Get
        Set(ByVal value As frmConcessaoFerias)
            ' Assigning Nothing disposes the open window, closing it and dropping whatever the
            ' user typed.
            My.Forms.frmConcessaoFerias = value
        End Set
    End Property

    ''' <summary>
    ''' A window shown with ShowDialog is hidden, not disposed, when closed, so the next read
    ''' returns it with its earlier field values.
    ''' </summary>
    Public Shared Property frmDemonstrativoFerias As frmDemonstrativoFerias
        Get
            Return My.Forms.frmDemonstrativoFerias
        End Get
        Set(ByVal value As frmDemonstrativoFerias)
            My.Forms.frmDemonstrativoFerias = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this from frmExclusaoPeriodos' own constructor raises InvalidOperationException, as
    ''' the instance is still being built.
    ''' </summary>
    Public Shared Property frmExclusaoPeriodos As frmExclusaoPeriodos
        Get
            Return My.Forms.frmExclusaoPeriodos
        End Get
        Set(ByVal value As frmExclusaoPeriodos)
            My.Forms.frmExclusaoPeriodos = value
        End Set
    End Property

    ''' <summary>
    ''' For example, FeriasForms.frmInstalacaoFerias = Nothing followed by
    ''' FeriasForms.frmInstalacaoFerias.Show() runs New and Load again.
    ''' </summary>
    Public Shared Property frmInstalacaoFerias As frmInstalacaoFerias
        Get
            Return My.Forms.frmInstalacaoFerias
        End Get
        Set(ByVal value As frmInstalacaoFerias)
            ' Assigning the instance already held returns at once, leaving the window open.
            My.Forms.frmInstalacaoFerias = value
        End Set
    End Property

    Public Shared Property frmInterrupcaoFerias As frmInterrupcaoFerias
        Get
            Return My.Forms.frmInterrupcaoFerias
        End Get
        Set(ByVal value As frmInterrupcaoFerias)
            My.Forms.frmInterrupcaoFerias = value
        End Set
    End Property

    ''' <summary>
    ''' The object reached here and through My.Forms.frmMapaFerias is the same, so changes made
    ''' through either are seen by both.
    ''' </summary>
    Public Shared Property frmMapaFerias As frmMapaFerias
        Get
            Return My.Forms.frmMapaFerias
        End Get
        Set(ByVal value As frmMapaFerias)
            My.Forms.frmMapaFerias = value
        End Set
    End Property

    Public Shared Property frmMapaFeriasInterrompidas As frmMapaFeriasInterrompidas
        Get
            Return My.Forms.frmMapaFeriasInterrompidas
        End Get
        Set(ByVal value As frmMapaFeriasInterrompidas)
            My.Forms.frmMapaFeriasInterrompidas = value
        End Set
    End Property

    ''' <summary>
    ''' A reference kept in a variable still points at the old window after this property is reset
    ''' to Nothing.
    ''' </summary>
    Public Shared Property frmPlanilhaProgramacaoFerias As frmPlanilhaProgramacaoFerias
        Get
            Return My.Forms.frmPlanilhaProgramacaoFerias
        End Get
        Set(ByVal value As frmPlanilhaProgramacaoFerias)
            My.Forms.frmPlanilhaProgramacaoFerias = value
        End Set
    End Property

    Public Shared Property frmPrescricaoFerias As frmPrescricaoFerias
        Get
            Return My.Forms.frmPrescricaoFerias
        End Get
        Set(ByVal value As frmPrescricaoFerias)
            My.Forms.frmPrescricaoFerias = value
        End Set
    End Property

    ''' <summary>
    ''' Reading does not show the window; callers still call Show or ShowDialog on the result.
    ''' </summary>
    Public Shared Property frmReciboFer As frmReciboFer
        Get
            Return My.Forms.frmReciboFer
        End Get
        Set(ByVal value As frmReciboFer)
            My.Forms.frmReciboFer = value
        End Set
    End Property

    Public Shared Property frmRelacaoFeriasGozadas As frmRelacaoFeriasGozadas
        Get
            Return My.Forms.frmRelacaoFeriasGozadas
        End Get
        Set(ByVal value As frmRelacaoFeriasGozadas)
            My.Forms.frmRelacaoFeriasGozadas = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing when no instance exists yet does nothing.
    ''' </summary>
    Public Shared Property frmSolicitacaoAbonoPecuniario As frmSolicitacaoAbonoPecuniario
        Get
            Return My.Forms.frmSolicitacaoAbonoPecuniario
        End Get
        Set(ByVal value As frmSolicitacaoAbonoPecuniario)
            My.Forms.frmSolicitacaoAbonoPecuniario = value
        End Set
    End Property

    Public Shared Property frmObservacoesFerias As frmObservacoesFerias
        Get
            Return My.Forms.frmObservacoesFerias
        End Get
        Set(ByVal value As frmObservacoesFerias)
            My.Forms.frmObservacoesFerias = value
        End Set
    End Property

    ''' <summary>The one-third vacation payment schedule, under the name the main window's menu
    ''' gives it.</summary>
    Public Shared Property frmProgamacaoPagamentoUmTersoFerias As frmProgamacaoPagamentoUmTercoFerias
        Get
            ' Callers reaching it through My.Forms must use the type's name,
            ' frmProgamacaoPagamentoUmTercoFerias, not this property's.
            Return My.Forms.frmProgamacaoPagamentoUmTercoFerias
        End Get
        Set(ByVal value As frmProgamacaoPagamentoUmTercoFerias)
            My.Forms.frmProgamacaoPagamentoUmTercoFerias = value
        End Set
    End Property

End Class
