''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TceROForms

    ''' <summary>
    ''' The getter returns the My.Forms default instance, creating a new form when none exists or
    ''' the last one was disposed. The setter accepts only Nothing, which disposes the instance, and
    ''' any other form throws ArgumentException. My.Forms keeps these instances per thread.
    ''' </summary>
    Public Shared Property frmDeParaRegimePELDEVEX As frmDeParaRegimePELDEVEX
        Get
            Return My.Forms.frmDeParaRegimePELDEVEX
        End Get
        Set(ByVal value As frmDeParaRegimePELDEVEX)
            My.Forms.frmDeParaRegimePELDEVEX = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-instance rules as above: a read creates the form and setting
    ''' Nothing disposes it.
    ''' </summary>
    Public Shared Property frmDeParaSitFuncionalPELDEVEX As frmDeParaSitFuncionalPELDEVEX
        Get
            Return My.Forms.frmDeParaSitFuncionalPELDEVEX
        End Get
        Set(ByVal value As frmDeParaSitFuncionalPELDEVEX)
            My.Forms.frmDeParaSitFuncionalPELDEVEX = value
        End Set
    End Property

    ''' <summary>
    ''' If the form's constructor reads its own default instance here, My.Forms throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Property frmParametrizacaoPELDEVEX As frmParametrizacaoPELDEVEX
        Get
            Return My.Forms.frmParametrizacaoPELDEVEX
        End Get
        Set(ByVal value As frmParametrizacaoPELDEVEX)
            My.Forms.frmParametrizacaoPELDEVEX = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the instance it already holds is accepted and does nothing.
    ''' </summary>
    Public Shared Property frmSitFuncionalPELDEVEX As frmSitFuncionalPELDEVEX
        Get
            Return My.Forms.frmSitFuncionalPELDEVEX
        End Get
        Set(ByVal value As frmSitFuncionalPELDEVEX)
            My.Forms.frmSitFuncionalPELDEVEX = value
        End Set
    End Property

    ''' <summary>
    ''' A closed non-modal form is disposed, so the next read opens a fresh one.
    ''' </summary>
    Public Shared Property frmSituacaoContratoSistemaTCE As frmSituacaoContratoSistemaTCE
        Get
            Return My.Forms.frmSituacaoContratoSistemaTCE
        End Get
        Set(ByVal value As frmSituacaoContratoSistemaTCE)
            My.Forms.frmSituacaoContratoSistemaTCE = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this only to test for an open window creates one if none exists.
    ''' </summary>
    Public Shared Property frmSomatorioVerba As frmSomatorioVerba
        Get
            Return My.Forms.frmSomatorioVerba
        End Get
        Set(ByVal value As frmSomatorioVerba)
            My.Forms.frmSomatorioVerba = value
        End Set
    End Property

    ''' <summary>
    ''' Assign Nothing to drop the instance, and the next read builds a new one.
    ''' </summary>
    Public Shared Property frmUnidadeOrcamentariaPELDEVEX As frmUnidadeOrcamentariaPELDEVEX
        Get
            Return My.Forms.frmUnidadeOrcamentariaPELDEVEX
        End Get
        Set(ByVal value As frmUnidadeOrcamentariaPELDEVEX)
            My.Forms.frmUnidadeOrcamentariaPELDEVEX = value
        End Set
    End Property

    ''' <summary>
    ''' A default-instance accessor with the same read and Nothing rules.
    ''' </summary>
    Public Shared Property frmVerbasFreqCarHoraria As frmVerbasFreqCarHoraria
        Get
            Return My.Forms.frmVerbasFreqCarHoraria
        End Get
        Set(ByVal value As frmVerbasFreqCarHoraria)
            My.Forms.frmVerbasFreqCarHoraria = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same read and Nothing rules as above.
    ''' </summary>
    Public Shared Property frmVerbasSistemaTCE As frmVerbasSistemaTCE
        Get
            Return My.Forms.frmVerbasSistemaTCE
        End Get
        Set(ByVal value As frmVerbasSistemaTCE)
            My.Forms.frmVerbasSistemaTCE = value
        End Set
    End Property

    ''' <summary>
    ''' Its first read builds the form, and that form's Load reads Controlador, which builds the
    ''' controller.
    ''' </summary>
    Public Shared Property frmGrauInstrucaoSistemaTCERO As frmGrauInstrucaoSistemaTCERO
        Get
            Return My.Forms.frmGrauInstrucaoSistemaTCERO
        End Get
        Set(ByVal value As frmGrauInstrucaoSistemaTCERO)
            My.Forms.frmGrauInstrucaoSistemaTCERO = value
        End Set
    End Property

End Class
