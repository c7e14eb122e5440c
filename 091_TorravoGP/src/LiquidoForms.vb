''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class LiquidoForms

    ''' <summary>
    ''' Each property only forwards to My.Forms, so the state lives in the default instance: callers
    ''' on the same thread that read frmBloqueiaCredito get the same form and share its field
    ''' values.
    ''' </summary>
    Public Shared Property frmBloqueiaCredito As frmBloqueiaCredito
        Get
            ' The read builds a new instance when the one held has been disposed, for example
            ' after a modeless Show and Close, so values typed before closing are gone on the next
            ' read.
            Return My.Forms.frmBloqueiaCredito
        End Get
        Set(ByVal value As frmBloqueiaCredito)
            ' My.Forms accepts only Nothing or the instance it already holds; assigning a
            ' different frmBloqueiaCredito built with New throws ArgumentException.
            My.Forms.frmBloqueiaCredito = value
        End Set
    End Property

    Public Shared Property frmConsultaFilial As frmConsultaFilial
        Get
            Return My.Forms.frmConsultaFilial
        End Get
        Set(ByVal value As frmConsultaFilial)
            My.Forms.frmConsultaFilial = value
        End Set
    End Property

    Public Shared Property frmCopiaCheque As frmCopiaCheque
        Get
            Return My.Forms.frmCopiaCheque
        End Get
        Set(ByVal value As frmCopiaCheque)
            My.Forms.frmCopiaCheque = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms keeps its instances per thread, so a read made on another thread gets a different
    ''' frmGeraCNAB from the one the main window shows.
    ''' </summary>
    Public Shared Property frmGeraCNAB As frmGeraCNAB
        Get
            Return My.Forms.frmGeraCNAB
        End Get
        Set(ByVal value As frmGeraCNAB)
            My.Forms.frmGeraCNAB = value
        End Set
    End Property

    Public Shared Property frmGeraEspecifico As frmGeraEspecifico
        Get
            Return My.Forms.frmGeraEspecifico
        End Get
        Set(ByVal value As frmGeraEspecifico)
            My.Forms.frmGeraEspecifico = value
        End Set
    End Property

    Public Shared Property frmImprimeCheque As frmImprimeCheque
        Get
            Return My.Forms.frmImprimeCheque
        End Get
        Set(ByVal value As frmImprimeCheque)
            My.Forms.frmImprimeCheque = value
        End Set
    End Property

    Public Shared Property frmLiquidoParcelamento As frmLiquidoParcelamento
        Get
            Return My.Forms.frmLiquidoParcelamento
        End Get
        Set(ByVal value As frmLiquidoParcelamento)
            My.Forms.frmLiquidoParcelamento = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property from inside frmLiquidoParcelas' own constructor makes My.Forms throw
    ''' InvalidOperationException, because it blocks recursive creation of a form.
    ''' </summary>
    Public Shared Property frmLiquidoParcelas As frmLiquidoParcelas
        Get
            Return My.Forms.frmLiquidoParcelas
        End Get
        Set(ByVal value As frmLiquidoParcelas)
            My.Forms.frmLiquidoParcelas = value
        End Set
    End Property

    Public Shared Property frmMapaNotasMoedas As frmMapaNotasMoedas
        Get
            Return My.Forms.frmMapaNotasMoedas
        End Get
        Set(ByVal value As frmMapaNotasMoedas)
            My.Forms.frmMapaNotasMoedas = value
        End Set
    End Property

    Public Shared Property frmOperacaoTipoConta As frmOperacaoTipoConta
        Get
            Return My.Forms.frmOperacaoTipoConta
        End Get
        Set(ByVal value As frmOperacaoTipoConta)
            My.Forms.frmOperacaoTipoConta = value
        End Set
    End Property

    Public Shared Property frmOperacaoTipoContaFebraban As frmOperacaoTipoContaFebraban
        Get
            Return My.Forms.frmOperacaoTipoContaFebraban
        End Get
        Set(ByVal value As frmOperacaoTipoContaFebraban)
            My.Forms.frmOperacaoTipoContaFebraban = value
        End Set
    End Property

    Public Shared Property frmParametroCheque As frmParametroCheque
        Get
            Return My.Forms.frmParametroCheque
        End Get
        Set(ByVal value As frmParametroCheque)
            ' As with every setter here, assigning Nothing while the form is shown closes its
            ' window, since disposing a form closes it.
            My.Forms.frmParametroCheque = value
        End Set
    End Property

End Class
