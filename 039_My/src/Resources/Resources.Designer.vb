Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Uma classe de recurso de tipo de alta segurança, para pesquisar cadeias de caracteres localizadas etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retorna a instância de ResourceManager armazenada em cache usada por essa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Torravo.LC.Resources.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Substitui a propriedade CurrentUICulture do thread atual para todas as
        '''  pesquisas de recursos que usam essa classe de recurso de tipo de alta segurança.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCAcompanhamentoACOSCPC() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCAcompanhamentoACOSCPC", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCADMInconsistenciasDados() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCADMInconsistenciasDados", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCAfericaoCompras() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCAfericaoCompras", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCCredenciamento() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCCredenciamento", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCCredenciamentoDescredenciamento() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCCredenciamentoDescredenciamento", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCDetalhamentoContratoTCEMG() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCDetalhamentoContratoTCEMG", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCLicitacoesAdjudicadasModalidade() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCLicitacoesAdjudicadasModalidade", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LCMapaComparativoPrecos() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LCMapaComparativoPrecos", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property LotesOriginaisExclusivos() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LotesOriginaisExclusivos", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Consulta um recurso localizado do tipo System.Byte[].
        '''</summary>
        Public ReadOnly Property FENRETEC_Criticas() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FENRETEC_Criticas", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
    End Module
End Namespace
