Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Public Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Torravo.LC.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property _1DocRefresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("1DocRefresh", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property AdicionarItem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AdicionarItem", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property CaptionInformacao() As String
            Get
                Return ResourceManager.GetString("CaptionInformacao", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public ReadOnly Property fmt_1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("fmt_1", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgAssuntoNaoProcessadoAguardandoEnvioTCE() As String
            Get
                Return ResourceManager.GetString("MsgAssuntoNaoProcessadoAguardandoEnvioTCE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgAssuntoNaoProcessadoAguardandoRetornoTCE() As String
            Get
                Return ResourceManager.GetString("MsgAssuntoNaoProcessadoAguardandoRetornoTCE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgAtualizacaoInterrompida() As String
            Get
                Return ResourceManager.GetString("MsgAtualizacaoInterrompida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgCampoObrigatorio() As String
            Get
                Return ResourceManager.GetString("MsgCampoObrigatorio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgErroExclusaoEditalObrasTCEMG() As String
            Get
                Return ResourceManager.GetString("MsgErroExclusaoEditalObrasTCEMG", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgErroRetornoCodigoRegistroVazioFENRETEC() As String
            Get
                Return ResourceManager.GetString("MsgErroRetornoCodigoRegistroVazioFENRETEC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgExclusaoEditalObrasTCEMG() As String
            Get
                Return ResourceManager.GetString("MsgExclusaoEditalObrasTCEMG", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgInfoAguardandoTempoEsperaAtualizacaoStatus() As String
            Get
                Return ResourceManager.GetString("MsgInfoAguardandoTempoEsperaAtualizacaoStatus", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgInfoAtualizandoStatusTransmissaoAssunto() As String
            Get
                Return ResourceManager.GetString("MsgInfoAtualizandoStatusTransmissaoAssunto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgInfoTransmitindoAssuntos() As String
            Get
                Return ResourceManager.GetString("MsgInfoTransmitindoAssuntos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgNaoCadastrado() As String
            Get
                Return ResourceManager.GetString("MsgNaoCadastrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgPublicacaoOrgaoURLObrigatorioFENRETEC() As String
            Get
                Return ResourceManager.GetString("MsgPublicacaoOrgaoURLObrigatorioFENRETEC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgTransmissaoInterrompida() As String
            Get
                Return ResourceManager.GetString("MsgTransmissaoInterrompida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoAtividadesObra() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoAtividadesObra", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoBemPublicoObra() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoBemPublicoObra", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoClausulaProrrogacaoNaoCadastrado() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoClausulaProrrogacaoNaoCadastrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoCondicaoPagamentoNaoCadastrado() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoCondicaoPagamentoNaoCadastrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoDescricaoObjetoTCEPR() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoDescricaoObjetoTCEPR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoDescricaoObjetoFENRETEC() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoDescricaoObjetoFENRETEC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoFinalidadeProcesso() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoFinalidadeProcesso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoFinalidadeProcessoConcessao() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoFinalidadeProcessoConcessao", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoFinalidadeProcessoExclusivaConcurso() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoFinalidadeProcessoExclusivaConcurso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoFinalidadeProcessoNaoCadastrada() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoFinalidadeProcessoNaoCadastrada", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoFinalidadeProcessoTCE() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoFinalidadeProcessoTCE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoIndiceAtualizacaoNaoCadastrado() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoIndiceAtualizacaoNaoCadastrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoIndiceReajusteNaoCadastrado() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoIndiceReajusteNaoCadastrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoRegimeContratacaoAlienacaoTCEPR() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoRegimeContratacaoAlienacaoTCEPR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoRegimeContratacaoTCE() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoRegimeContratacaoTCE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoRegimeContratacaoTCERS() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoRegimeContratacaoTCERS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoRegimeContratacaoTCESP() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoRegimeContratacaoTCESP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoRegimeContratacaoXModalidadeTCERS() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoRegimeContratacaoXModalidadeTCERS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoTipoLicitacao() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoTipoLicitacao", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property MsgValidacaoTipoLicitacaoNaoCadastrado() As String
            Get
                Return ResourceManager.GetString("MsgValidacaoTipoLicitacaoNaoCadastrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property RegimeContratacao() As String
            Get
                Return ResourceManager.GetString("RegimeContratacao", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Public ReadOnly Property RegimeExecucao() As String
            Get
                Return ResourceManager.GetString("RegimeExecucao", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
