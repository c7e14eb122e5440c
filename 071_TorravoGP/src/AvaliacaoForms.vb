''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class AvaliacaoForms

    ''' <summary>
    ''' Each property here wraps the My.Forms member of the same name and adds no state of its own.
    ''' Reading frmAvaliacaoCadastro here or through My.Forms gives the same object.
    ''' </summary>
    Public Shared Property frmAvaliacaoCadastro As frmAvaliacaoCadastro
        Get
            Return My.Forms.frmAvaliacaoCadastro
        End Get
        Set(ByVal value As frmAvaliacaoCadastro)
            ' Passing a different frmAvaliacaoCadastro instance throws ArgumentException. Only
            ' Nothing or the instance already held is accepted.
            My.Forms.frmAvaliacaoCadastro = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoCalendario As frmAvaliacaoCalendario
        Get
            ' If the calendar screen held here was closed and disposed, this read builds a new
            ' one, so whatever was typed before closing is gone.
            Return My.Forms.frmAvaliacaoCalendario
        End Get
        Set(ByVal value As frmAvaliacaoCalendario)
            My.Forms.frmAvaliacaoCalendario = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoCargo As frmAvaliacaoCargo
        Get
            Return My.Forms.frmAvaliacaoCargo
        End Get
        Set(ByVal value As frmAvaliacaoCargo)
            My.Forms.frmAvaliacaoCargo = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoDigita As frmAvaliacaoDigita
        Get
            ' This getter never returns Nothing. A test for Nothing on it never succeeds, and the
            ' test itself constructs the form.
            Return My.Forms.frmAvaliacaoDigita
        End Get
        Set(ByVal value As frmAvaliacaoDigita)
            My.Forms.frmAvaliacaoDigita = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoFuncao As frmAvaliacaoFuncao
        Get
            Return My.Forms.frmAvaliacaoFuncao
        End Get
        Set(ByVal value As frmAvaliacaoFuncao)
            My.Forms.frmAvaliacaoFuncao = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoMovimento As frmAvaliacaoMovimento
        Get
            ' The default instance is per thread: a background thread reading this property gets
            ' its own frmAvaliacaoMovimento, not the one on screen.
            Return My.Forms.frmAvaliacaoMovimento
        End Get
        Set(ByVal value As frmAvaliacaoMovimento)
            My.Forms.frmAvaliacaoMovimento = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoParametro As frmAvaliacaoParametro
        Get
            Return My.Forms.frmAvaliacaoParametro
        End Get
        Set(ByVal value As frmAvaliacaoParametro)
            ' Setting Nothing disposes the current parameter screen immediately. A caller still
            ' holding a reference to it is left with a disposed form.
            My.Forms.frmAvaliacaoParametro = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoSituacao As frmAvaliacaoSituacao
        Get
            Return My.Forms.frmAvaliacaoSituacao
        End Get
        Set(ByVal value As frmAvaliacaoSituacao)
            My.Forms.frmAvaliacaoSituacao = value
        End Set
    End Property

    Public Shared Property frmRelatorioAvisoNGDInsuficiente As frmRelatorioAvisoNGDInsuficiente
        Get
            ' Report screens follow the same rule. The first read runs the form's constructor, so
            ' the setup cost falls on whichever caller reads first.
            Return My.Forms.frmRelatorioAvisoNGDInsuficiente
        End Get
        Set(ByVal value As frmRelatorioAvisoNGDInsuficiente)
            My.Forms.frmRelatorioAvisoNGDInsuficiente = value
        End Set
    End Property

    Public Shared Property frmRelatorioConferencia As frmRelatorioConferencia
        Get
            Return My.Forms.frmRelatorioConferencia
        End Get
        Set(ByVal value As frmRelatorioConferencia)
            My.Forms.frmRelatorioConferencia = value
        End Set
    End Property

    Public Shared Property frmRelatorioEmissao As frmRelatorioEmissao
        Get
            ' Because access is Shared, no AvaliacaoForms object is ever needed; the class only
            ' groups these names.
            Return My.Forms.frmRelatorioEmissao
        End Get
        Set(ByVal value As frmRelatorioEmissao)
            My.Forms.frmRelatorioEmissao = value
        End Set
    End Property

    Public Shared Property frmRelatorioEstagio As frmRelatorioEstagio
        Get
            Return My.Forms.frmRelatorioEstagio
        End Get
        Set(ByVal value As frmRelatorioEstagio)
            My.Forms.frmRelatorioEstagio = value
        End Set
    End Property

    Public Shared Property frmRelatorioHistorico As frmRelatorioHistorico
        Get
            ' Assigning the instance already held does nothing in My.Forms, and nothing is
            ' disposed.
            Return My.Forms.frmRelatorioHistorico
        End Get
        Set(ByVal value As frmRelatorioHistorico)
            My.Forms.frmRelatorioHistorico = value
        End Set
    End Property

    Public Shared Property frmRelatorioTodosEstaprob As frmRelatorioTodosEstaprob
        Get
            ' The setter accepts only a frmRelatorioTodosEstaprob. The compiler rejects other form
            ' types before My.Forms ever sees them.
            Return My.Forms.frmRelatorioTodosEstaprob
        End Get
        Set(ByVal value As frmRelatorioTodosEstaprob)
            My.Forms.frmRelatorioTodosEstaprob = value
        End Set
    End Property

    Public Shared Property frmAvaliacaoSituacaoAvaliacao As frmAvaliacaoSituacaoAvaliacao
        Get
            ' The property's type is the concrete form, so callers use its own members without a
            ' cast.
            Return My.Forms.frmAvaliacaoSituacaoAvaliacao
        End Get
        Set(ByVal value As frmAvaliacaoSituacaoAvaliacao)
            My.Forms.frmAvaliacaoSituacaoAvaliacao = value
        End Set
    End Property

End Class
