''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TcePAForms

    ''' <summary>
    ''' Every property of this class reads through My.Forms, so the main window and any screen that
    ''' reads it get the very same instance, with its field values and its controller.
    ''' </summary>
    Public Shared Property frmTORSATECCadastramentoDiaria As frmTORSATECCadastramentoDiaria
        Get
            ' If the cached form was disposed, for example by the user closing it, My.Forms builds
            ' a fresh one on this read instead of returning the disposed object.
            Return My.Forms.frmTORSATECCadastramentoDiaria
        End Get
        Set(ByVal value As frmTORSATECCadastramentoDiaria)
            ' My.Forms accepts only Nothing or the current instance here; any other form object
            ' raises an ArgumentException, so this cannot install a second instance.
            My.Forms.frmTORSATECCadastramentoDiaria = value
        End Set
    End Property

    Public Shared Property frmTORSATECGera As frmTORSATECGera
        Get
            Return My.Forms.frmTORSATECGera
        End Get
        Set(ByVal value As frmTORSATECGera)
            ' After setting Nothing, the next read gives a form with empty fields and a new
            ' controller, since the controller lives inside the form instance.
            My.Forms.frmTORSATECGera = value
        End Set
    End Property

    Public Shared Property frmTORSATECManutencao As frmTORSATECManutencao
        Get
            Return My.Forms.frmTORSATECManutencao
        End Get
        Set(ByVal value As frmTORSATECManutencao)
            My.Forms.frmTORSATECManutencao = value
        End Set
    End Property

    Public Shared Property frmTORSATECParametrizacao As frmTORSATECParametrizacao
        Get
            Return My.Forms.frmTORSATECParametrizacao
        End Get
        Set(ByVal value As frmTORSATECParametrizacao)
            My.Forms.frmTORSATECParametrizacao = value
        End Set
    End Property

    Public Shared Property frmTORSATECTipoCargo As frmTORSATECTipoCargo
        Get
            Return My.Forms.frmTORSATECTipoCargo
        End Get
        Set(ByVal value As frmTORSATECTipoCargo)
            My.Forms.frmTORSATECTipoCargo = value
        End Set
    End Property

    Public Shared Property frmTORSATECUnidadeGestora As frmTORSATECUnidadeGestora
        Get
            Return My.Forms.frmTORSATECUnidadeGestora
        End Get
        Set(ByVal value As frmTORSATECUnidadeGestora)
            My.Forms.frmTORSATECUnidadeGestora = value
        End Set
    End Property

    Public Shared Property frmTORSATECUnidadeOrcamentaria As frmTORSATECUnidadeOrcamentaria
        Get
            Return My.Forms.frmTORSATECUnidadeOrcamentaria
        End Get
        Set(ByVal value As frmTORSATECUnidadeOrcamentaria)
            My.Forms.frmTORSATECUnidadeOrcamentaria = value
        End Set
    End Property

    Public Shared Property frmTORSATECVerbas As frmTORSATECVerbas
        Get
            Return My.Forms.frmTORSATECVerbas
        End Get
        Set(ByVal value As frmTORSATECVerbas)
            My.Forms.frmTORSATECVerbas = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this creates frmTORSATECOrgaoTCM; its controller, and the controls handed to it, are
    ''' made only when one of its handlers first runs.
    ''' </summary>
    Public Shared Property frmTORSATECOrgaoTCM As frmTORSATECOrgaoTCM
        Get
            Return My.Forms.frmTORSATECOrgaoTCM
        End Get
        Set(ByVal value As frmTORSATECOrgaoTCM)
            My.Forms.frmTORSATECOrgaoTCM = value
        End Set
    End Property

    ''' <summary>
    ''' frmTORSATECTipoCargoTC hands just its button bar and the trgVinculo grid to its controller,
    ''' which fills and checks the grid.
    ''' </summary>
    Public Shared Property frmTORSATECTipoCargoTC As frmTORSATECTipoCargoTC
        Get
            Return My.Forms.frmTORSATECTipoCargoTC
        End Get
        Set(ByVal value As frmTORSATECTipoCargoTC)
            My.Forms.frmTORSATECTipoCargoTC = value
        End Set
    End Property

    ''' <summary>
    ''' This form, frmTORSATECTipoOutrasRemuneracoes and frmTORSATECTipoSituacaoFuncional share one
    ''' layout, so their controllers receive the same seven controls.
    ''' </summary>
    Public Shared Property frmTORSATECTipoGratificacaoFuncao As frmTORSATECTipoGratificacaoFuncao
        Get
            Return My.Forms.frmTORSATECTipoGratificacaoFuncao
        End Get
        Set(ByVal value As frmTORSATECTipoGratificacaoFuncao)
            My.Forms.frmTORSATECTipoGratificacaoFuncao = value
        End Set
    End Property

    Public Shared Property frmTORSATECTipoOutrasRemuneracoes As frmTORSATECTipoOutrasRemuneracoes
        Get
            Return My.Forms.frmTORSATECTipoOutrasRemuneracoes
        End Get
        Set(ByVal value As frmTORSATECTipoOutrasRemuneracoes)
            My.Forms.frmTORSATECTipoOutrasRemuneracoes = value
        End Set
    End Property

    Public Shared Property frmTORSATECTipoSituacaoFuncional As frmTORSATECTipoSituacaoFuncional
        Get
            Return My.Forms.frmTORSATECTipoSituacaoFuncional
        End Get
        Set(ByVal value As frmTORSATECTipoSituacaoFuncional)
            My.Forms.frmTORSATECTipoSituacaoFuncional = value
        End Set
    End Property

    Public Shared Property frmTORSATECTipoUG As frmTORSATECTipoUG
        Get
            Return My.Forms.frmTORSATECTipoUG
        End Get
        Set(ByVal value As frmTORSATECTipoUG)
            My.Forms.frmTORSATECTipoUG = value
        End Set
    End Property

End Class
