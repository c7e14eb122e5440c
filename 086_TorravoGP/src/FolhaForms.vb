''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class FolhaForms

    ''' <summary>
    ''' FolhaForms.frmCalculoFolha and My.Forms.frmCalculoFolha yield the same object, so either
    ''' path sees one window's state.
    ''' </summary>
    Public Shared Property frmCalculoFolha As frmCalculoFolha
        Get
            Return My.Forms.frmCalculoFolha
        End Get
        Set(ByVal value As frmCalculoFolha)
            ' Only Nothing or the current instance is accepted here; another frmCalculoFolha
            ' object raises ArgumentException.
            My.Forms.frmCalculoFolha = value
        End Set
    End Property

    Public Shared Property frmConsultaFichaPorVerba As frmConsultaFichaPorVerba
        Get
            ' A disposed instance, for example after the user closes a window shown with Show, is
            ' replaced by a new one on this read.
            Return My.Forms.frmConsultaFichaPorVerba
        End Get
        Set(ByVal value As frmConsultaFichaPorVerba)
            My.Forms.frmConsultaFichaPorVerba = value
        End Set
    End Property

    ''' <summary>
    ''' Instances are kept per thread: a read on a background thread builds a second, separate
    ''' frmContribuicaoPrevidenciaria.
    ''' </summary>
    Public Shared Property frmContribuicaoPrevidenciaria As frmContribuicaoPrevidenciaria
        Get
            Return My.Forms.frmContribuicaoPrevidenciaria
        End Get
        Set(ByVal value As frmContribuicaoPrevidenciaria)
            My.Forms.frmContribuicaoPrevidenciaria = value
        End Set
    End Property

    Public Shared Property frmContribuicaoSindical As frmContribuicaoSindical
        Get
            Return My.Forms.frmContribuicaoSindical
        End Get
        Set(ByVal value As frmContribuicaoSindical)
            ' Assigning Nothing disposes the open window, closing it and discarding values typed
            ' into it.
            My.Forms.frmContribuicaoSindical = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoFolhaAnual As frmDemonstrativoFolhaAnual
        Get
            ' After ShowDialog returns, the form is only hidden, so this read gives the same
            ' instance with its fields intact until Nothing is assigned.
            Return My.Forms.frmDemonstrativoFolhaAnual
        End Get
        Set(ByVal value As frmDemonstrativoFolhaAnual)
            My.Forms.frmDemonstrativoFolhaAnual = value
        End Set
    End Property

    ''' <summary>
    ''' Reading from frmDemonstrativoFolhaNovo's own constructor raises InvalidOperationException,
    ''' since that instance is still being created.
    ''' </summary>
    Public Shared Property frmDemonstrativoFolhaNovo As frmDemonstrativoFolhaNovo
        Get
            Return My.Forms.frmDemonstrativoFolhaNovo
        End Get
        Set(ByVal value As frmDemonstrativoFolhaNovo)
            My.Forms.frmDemonstrativoFolhaNovo = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoINSSFolha As frmDemonstrativoINSSFolha
        Get
            ' Reading only creates the form; it is not shown until Show or ShowDialog is called on
            ' it.
            Return My.Forms.frmDemonstrativoINSSFolha
        End Get
        Set(ByVal value As frmDemonstrativoINSSFolha)
            My.Forms.frmDemonstrativoINSSFolha = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoRPPS As frmDemonstrativoRPPS
        Get
            Return My.Forms.frmDemonstrativoRPPS
        End Get
        Set(ByVal value As frmDemonstrativoRPPS)
            ' Assigning the same instance back is a no-op; the window stays as it is.
            My.Forms.frmDemonstrativoRPPS = value
        End Set
    End Property

    Public Shared Property frmEmissaoFichaFinanceira As frmEmissaoFichaFinanceira
        Get
            ' For example, FolhaForms.frmEmissaoFichaFinanceira = Nothing followed by .Show() on
            ' this property constructs and loads a fresh form.
            Return My.Forms.frmEmissaoFichaFinanceira
        End Get
        Set(ByVal value As frmEmissaoFichaFinanceira)
            My.Forms.frmEmissaoFichaFinanceira = value
        End Set
    End Property

    Public Shared Property frmEmissaoFichaPorVerba As frmEmissaoFichaPorVerba
        Get
            Return My.Forms.frmEmissaoFichaPorVerba
        End Get
        Set(ByVal value As frmEmissaoFichaPorVerba)
            ' Setting Nothing while no instance exists does nothing.
            My.Forms.frmEmissaoFichaPorVerba = value
        End Set
    End Property

    Public Shared Property frmEmissaoMargemConsignavel As frmEmissaoMargemConsignavel
        Get
            ' A reference stored earlier keeps pointing at the old, disposed window after this
            ' property is reset.
            Return My.Forms.frmEmissaoMargemConsignavel
        End Get
        Set(ByVal value As frmEmissaoMargemConsignavel)
            My.Forms.frmEmissaoMargemConsignavel = value
        End Set
    End Property

    Public Shared Property frmExclusaoFichaFinanceira As frmExclusaoFichaFinanceira
        Get
            Return My.Forms.frmExclusaoFichaFinanceira
        End Get
        Set(ByVal value As frmExclusaoFichaFinanceira)
            ' Disposal affects only the calling thread's instance; other threads' default
            ' instances are untouched.
            My.Forms.frmExclusaoFichaFinanceira = value
        End Set
    End Property

    Public Shared Property frmFolhaAssinatura As frmFolhaAssinatura
        Get
            Return My.Forms.frmFolhaAssinatura
        End Get
        Set(ByVal value As frmFolhaAssinatura)
            My.Forms.frmFolhaAssinatura = value
        End Set
    End Property

    Public Shared Property frmGeraContracheque As frmGeraContracheque
        Get
            ' Any read after a reset runs the form's constructor again, so one-time setup there
            ' repeats each time.
            Return My.Forms.frmGeraContracheque
        End Get
        Set(ByVal value As frmGeraContracheque)
            My.Forms.frmGeraContracheque = value
        End Set
    End Property

    Public Shared Property frmGeraMvtoAdiantamento As frmGeraMvtoAdiantamento
        Get
            Return My.Forms.frmGeraMvtoAdiantamento
        End Get
        Set(ByVal value As frmGeraMvtoAdiantamento)
            ' Assigning another frmGeraMvtoAdiantamento object raises ArgumentException instead of
            ' replacing the default.
            My.Forms.frmGeraMvtoAdiantamento = value
        End Set
    End Property

    Public Shared Property frmInstalacaoFolha As frmInstalacaoFolha
        Get
            Return My.Forms.frmInstalacaoFolha
        End Get
        Set(ByVal value As frmInstalacaoFolha)
            My.Forms.frmInstalacaoFolha = value
        End Set
    End Property

    Public Shared Property frmManutencaoMedias As frmManutencaoMedias
        Get
            ' A window closed by the user after Show is disposed, so this returns a new
            ' frmManutencaoMedias.
            Return My.Forms.frmManutencaoMedias
        End Get
        Set(ByVal value As frmManutencaoMedias)
            My.Forms.frmManutencaoMedias = value
        End Set
    End Property

    Public Shared Property frmParametrizacaoRelatorioRPPS As frmParametrizacaoRelatorioRPPS
        Get
            Return My.Forms.frmParametrizacaoRelatorioRPPS
        End Get
        Set(ByVal value As frmParametrizacaoRelatorioRPPS)
            ' Resetting to Nothing forces defaults on the next open; hiding the window alone keeps
            ' the instance.
            My.Forms.frmParametrizacaoRelatorioRPPS = value
        End Set
    End Property

    Public Shared Property frmReciboPensaoAlimenticia As frmReciboPensaoAlimenticia
        Get
            Return My.Forms.frmReciboPensaoAlimenticia
        End Get
        Set(ByVal value As frmReciboPensaoAlimenticia)
            My.Forms.frmReciboPensaoAlimenticia = value
        End Set
    End Property

    Public Shared Property frmRelacaoINSS As frmRelacaoINSS
        Get
            ' This is the same object as My.Forms.frmRelacaoINSS, so code in either module that
            ' changes it affects the other.
            Return My.Forms.frmRelacaoINSS
        End Get
        Set(ByVal value As frmRelacaoINSS)
            My.Forms.frmRelacaoINSS = value
        End Set
    End Property

    Public Shared Property frmRelacaoIR As frmRelacaoIR
        Get
            ' Constructs frmRelacaoIR on the first read only; later reads return that object while
            ' it is undisposed.
            Return My.Forms.frmRelacaoIR
        End Get
        Set(ByVal value As frmRelacaoIR)
            My.Forms.frmRelacaoIR = value
        End Set
    End Property

    Public Shared Property frmSalarioRetroativo As frmSalarioRetroativo
        Get
            Return My.Forms.frmSalarioRetroativo
        End Get
        Set(ByVal value As frmSalarioRetroativo)
            ' Only Nothing resets it; assigning a newly constructed frmSalarioRetroativo is
            ' refused with ArgumentException.
            My.Forms.frmSalarioRetroativo = value
        End Set
    End Property

    Public Shared Property frmVerbaIncidencia As frmVerbaIncidencia
        Get
            ' Each thread keeps its own frmVerbaIncidencia, so this returns the one belonging to
            ' the thread that reads it.
            Return My.Forms.frmVerbaIncidencia
        End Get
        Set(ByVal value As frmVerbaIncidencia)
            My.Forms.frmVerbaIncidencia = value
        End Set
    End Property

End Class
