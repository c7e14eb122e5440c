''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TcePEForms

    ''' <summary>
    ''' The getter never returns Nothing. My.Forms builds a new instance whenever its stored one is
    ''' Nothing or disposed, so reading this property cannot tell whether the screen is open.
    ''' </summary>
    Public Shared Property frmAtoPessoal As frmAtoPessoal
        Get
            Return My.Forms.frmAtoPessoal
        End Get
        Set(ByVal value As frmAtoPessoal)
            ' My.Forms accepts only Nothing or the instance it already holds. Assigning any other
            ' frmAtoPessoal throws ArgumentException, and assigning the same one changes nothing.
            My.Forms.frmAtoPessoal = value
        End Set
    End Property

    ''' <summary>
    ''' This is a type separate from frmAtoPessoal with its own instance. Reading or clearing one
    ''' property never creates or disposes the other.
    ''' </summary>
    Public Shared Property frmAtoPessoalDePara As frmAtoPessoalDePara
        Get
            Return My.Forms.frmAtoPessoalDePara
        End Get
        Set(ByVal value As frmAtoPessoalDePara)
            My.Forms.frmAtoPessoalDePara = value
        End Set
    End Property

    ''' <summary>
    ''' A form shown with Show and then closed is disposed by Windows Forms. The next read therefore
    ''' builds a new instance whose controls start again from their designer values.
    ''' </summary>
    Public Shared Property frmEmpresasAgrupadasSagres As frmEmpresasAgrupadasSagres
        Get
            Return My.Forms.frmEmpresasAgrupadasSagres
        End Get
        Set(ByVal value As frmEmpresasAgrupadasSagres)
            My.Forms.frmEmpresasAgrupadasSagres = value
        End Set
    End Property

    ''' <summary>
    ''' When a ShowDialog closes, the form is hidden but not disposed. The next read returns that
    ''' same instance with whatever its controls held, until Nothing is assigned.
    ''' </summary>
    Public Shared Property frmGeraTCEPE_Novo As frmGeraTCEPE_Novo
        Get
            Return My.Forms.frmGeraTCEPE_Novo
        End Get
        Set(ByVal value As frmGeraTCEPE_Novo)
            My.Forms.frmGeraTCEPE_Novo = value
        End Set
    End Property

    ''' <summary>
    ''' If the form's own constructor reads this property, My.Forms finds the instance still being
    ''' built and throws InvalidOperationException instead of recursing.
    ''' </summary>
    Public Shared Property frmGrauParentesco As frmGrauParentesco
        Get
            Return My.Forms.frmGrauParentesco
        End Get
        Set(ByVal value As frmGrauParentesco)
            My.Forms.frmGrauParentesco = value
        End Set
    End Property

    ''' <summary>
    ''' Like every DePara property in this class, this holds an instance independent of its
    ''' similarly named screen, frmGrauParentesco.
    ''' </summary>
    Public Shared Property frmGrauParentescoDePara As frmGrauParentescoDePara
        Get
            Return My.Forms.frmGrauParentescoDePara
        End Get
        Set(ByVal value As frmGrauParentescoDePara)
            My.Forms.frmGrauParentescoDePara = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing calls Dispose on the held form. An open window goes away and any input the
    ''' screen has not yet stored is lost.
    ''' </summary>
    Public Shared Property frmOrgaoPE As frmOrgaoPE
        Get
            Return My.Forms.frmOrgaoPE
        End Get
        Set(ByVal value As frmOrgaoPE)
            My.Forms.frmOrgaoPE = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms keeps its instances per thread. A read made on a worker thread gets a different
    ''' frmPEFormaIngresso from the one on the UI thread.
    ''' </summary>
    Public Shared Property frmPEFormaIngresso As frmPEFormaIngresso
        Get
            Return My.Forms.frmPEFormaIngresso
        End Get
        Set(ByVal value As frmPEFormaIngresso)
            My.Forms.frmPEFormaIngresso = value
        End Set
    End Property

    ''' <summary>
    ''' This getter reads the same stored field as My.Forms.frmTCEPEEstadoCivil, so code using
    ''' either path shares one instance.
    ''' </summary>
    Public Shared Property frmTCEPEEstadoCivil As frmTCEPEEstadoCivil
        Get
            Return My.Forms.frmTCEPEEstadoCivil
        End Get
        Set(ByVal value As frmTCEPEEstadoCivil)
            My.Forms.frmTCEPEEstadoCivil = value
        End Set
    End Property

    ''' <summary>
    ''' The read itself constructs the form, even when the caller never shows it. Reading this
    ''' property only to reach a member still builds the whole screen.
    ''' </summary>
    Public Shared Property frmTipoEscolaridade As frmTipoEscolaridade
        Get
            Return My.Forms.frmTipoEscolaridade
        End Get
        Set(ByVal value As frmTipoEscolaridade)
            My.Forms.frmTipoEscolaridade = value
        End Set
    End Property

    Public Shared Property frmTipoEscolaridadeDePara As frmTipoEscolaridadeDePara
        Get
            Return My.Forms.frmTipoEscolaridadeDePara
        End Get
        Set(ByVal value As frmTipoEscolaridadeDePara)
            My.Forms.frmTipoEscolaridadeDePara = value
        End Set
    End Property

    ''' <summary>
    ''' A form that a caller disposes directly, rather than through this setter, is also replaced on
    ''' the next read, because My.Forms checks IsDisposed.
    ''' </summary>
    Public Shared Property frmTipoFonteRecurso As frmTipoFonteRecurso
        Get
            Return My.Forms.frmTipoFonteRecurso
        End Get
        Set(ByVal value As frmTipoFonteRecurso)
            My.Forms.frmTipoFonteRecurso = value
        End Set
    End Property

    Public Shared Property frmTipoRegimePrevidencia As frmTipoRegimePrevidencia
        Get
            Return My.Forms.frmTipoRegimePrevidencia
        End Get
        Set(ByVal value As frmTipoRegimePrevidencia)
            My.Forms.frmTipoRegimePrevidencia = value
        End Set
    End Property

    ''' <summary>
    ''' An exception in the form's constructor reaches the reader here wrapped in an
    ''' InvalidOperationException, with the original as its inner exception.
    ''' </summary>
    Public Shared Property frmTipoRegimePrevidenciaDePara As frmTipoRegimePrevidenciaDePara
        Get
            Return My.Forms.frmTipoRegimePrevidenciaDePara
        End Get
        Set(ByVal value As frmTipoRegimePrevidenciaDePara)
            My.Forms.frmTipoRegimePrevidenciaDePara = value
        End Set
    End Property

    Public Shared Property frmTipoRegimeTrabalho As frmTipoRegimeTrabalho
        Get
            Return My.Forms.frmTipoRegimeTrabalho
        End Get
        Set(ByVal value As frmTipoRegimeTrabalho)
            My.Forms.frmTipoRegimeTrabalho = value
        End Set
    End Property

    Public Shared Property frmTipoRegimeTrabalhoDePara As frmTipoRegimeTrabalhoDePara
        Get
            Return My.Forms.frmTipoRegimeTrabalhoDePara
        End Get
        Set(ByVal value As frmTipoRegimeTrabalhoDePara)
            My.Forms.frmTipoRegimeTrabalhoDePara = value
        End Set
    End Property

    ''' <summary>
    ''' There is no caching of its own. Each read asks My.Forms again, so a reference a caller keeps
    ''' can go stale once the form is disposed and replaced.
    ''' </summary>
    Public Shared Property frmTiposInativacao As frmTiposInativacao
        Get
            Return My.Forms.frmTiposInativacao
        End Get
        Set(ByVal value As frmTiposInativacao)
            My.Forms.frmTiposInativacao = value
        End Set
    End Property

    Public Shared Property frmTiposInativacaoDePara As frmTiposInativacaoDePara
        Get
            Return My.Forms.frmTiposInativacaoDePara
        End Get
        Set(ByVal value As frmTiposInativacaoDePara)
            My.Forms.frmTiposInativacaoDePara = value
        End Set
    End Property

    Public Shared Property frmTipoVinculo As frmTipoVinculo
        Get
            Return My.Forms.frmTipoVinculo
        End Get
        Set(ByVal value As frmTipoVinculo)
            My.Forms.frmTipoVinculo = value
        End Set
    End Property

    ''' <summary>
    ''' The setter adds nothing to My.Forms: both the check of the value and the disposing happen
    ''' there.
    ''' </summary>
    Public Shared Property frmTipoVinculoDePara As frmTipoVinculoDePara
        Get
            Return My.Forms.frmTipoVinculoDePara
        End Get
        Set(ByVal value As frmTipoVinculoDePara)
            My.Forms.frmTipoVinculoDePara = value
        End Set
    End Property

    Public Shared Property frmUnidadeOrcamentariaDePara As frmUnidadeOrcamentariaDePara
        Get
            Return My.Forms.frmUnidadeOrcamentariaDePara
        End Get
        Set(ByVal value As frmUnidadeOrcamentariaDePara)
            My.Forms.frmUnidadeOrcamentariaDePara = value
        End Set
    End Property

    Public Shared Property frmVerbaSagres As frmVerbaSagres
        Get
            Return My.Forms.frmVerbaSagres
        End Get
        Set(ByVal value As frmVerbaSagres)
            My.Forms.frmVerbaSagres = value
        End Set
    End Property

    ''' <summary>
    ''' This is a type distinct from frmTCEPEEstadoCivil above. Each has its own default instance,
    ''' and disposing one leaves the other open.
    ''' </summary>
    Public Shared Property frmTCEPEEstadoCivilDePara As frmTCEPEEstadoCivilDePara
        Get
            Return My.Forms.frmTCEPEEstadoCivilDePara
        End Get
        Set(ByVal value As frmTCEPEEstadoCivilDePara)
            My.Forms.frmTCEPEEstadoCivilDePara = value
        End Set
    End Property

End Class
