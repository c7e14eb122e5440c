''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class VariavelForms

    ''' <summary>
    ''' Each getter in this class returns the My.Forms default instance. My.Forms creates a new one
    ''' when the previous instance has been disposed, so a screen the user closed comes back fresh
    ''' on the next read.
    ''' </summary>
    Public Shared Property frmBoletimVariavel As frmBoletimVariavel
        Get
            ' If this is read from inside the form's own constructor, My.Forms throws
            ' InvalidOperationException, because that instance is still being built.
            Return My.Forms.frmBoletimVariavel
        End Get
        Set(ByVal value As frmBoletimVariavel)
            ' My.Forms accepts only Nothing or the instance it already holds. Assigning any other
            ' form throws ArgumentException, so callers can reset a screen but cannot put a
            ' different instance in its place.
            My.Forms.frmBoletimVariavel = value
        End Set
    End Property

    Public Shared Property frmCadastraBoletim As frmCadastraBoletim
        Get
            Return My.Forms.frmCadastraBoletim
        End Get
        Set(ByVal value As frmCadastraBoletim)
            My.Forms.frmCadastraBoletim = value
        End Set
    End Property

    Public Shared Property frmConsultaLog As frmConsultaLog
        Get
            Return My.Forms.frmConsultaLog
        End Get
        Set(ByVal value As frmConsultaLog)
            My.Forms.frmConsultaLog = value
        End Set
    End Property

    Public Shared Property frmConsultaLogCampoBoletim As frmConsultaLogCampoBoletim
        Get
            Return My.Forms.frmConsultaLogCampoBoletim
        End Get
        Set(ByVal value As frmConsultaLogCampoBoletim)
            My.Forms.frmConsultaLogCampoBoletim = value
        End Set
    End Property

    Public Shared Property frmExportacao As frmExportacao
        Get
            Return My.Forms.frmExportacao
        End Get
        Set(ByVal value As frmExportacao)
            My.Forms.frmExportacao = value
        End Set
    End Property

    Public Shared Property frmImportacaoVariavel As frmImportacaoVariavel
        Get
            Return My.Forms.frmImportacaoVariavel
        End Get
        Set(ByVal value As frmImportacaoVariavel)
            My.Forms.frmImportacaoVariavel = value
        End Set
    End Property

    Public Shared Property frmRelManBoletim As frmRelManBoletim
        Get
            Return My.Forms.frmRelManBoletim
        End Get
        Set(ByVal value As frmRelManBoletim)
            My.Forms.frmRelManBoletim = value
        End Set
    End Property

    Public Shared Property frmSelecionaCampo As frmSelecionaCampo
        Get
            Return My.Forms.frmSelecionaCampo
        End Get
        Set(ByVal value As frmSelecionaCampo)
            My.Forms.frmSelecionaCampo = value
        End Set
    End Property

    Public Shared Property frmTabelasDeCampos As frmTabelasDeCampos
        Get
            Return My.Forms.frmTabelasDeCampos
        End Get
        Set(ByVal value As frmTabelasDeCampos)
            My.Forms.frmTabelasDeCampos = value
        End Set
    End Property

    ''' <summary>
    ''' No property here keeps state of its own: each read and write goes straight to My.Forms.
    ''' </summary>
    Public Shared Property frmTipoCadastro As frmTipoCadastro
        Get
            Return My.Forms.frmTipoCadastro
        End Get
        Set(ByVal value As frmTipoCadastro)
            My.Forms.frmTipoCadastro = value
        End Set
    End Property

End Class
