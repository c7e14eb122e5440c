Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("AS.Comum.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property amp16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("amp16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cancel16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cancel16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Icon semelhante a (Ícone).
        '''</summary>
        Public ReadOnly Property iconAF() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("iconAF", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Icon semelhante a (Ícone).
        '''</summary>
        Public ReadOnly Property iconCM() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("iconCM", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Icon semelhante a (Ícone).
        '''</summary>
        Public ReadOnly Property iconLC() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("iconLC", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Icon semelhante a (Ícone).
        '''</summary>
        Public ReadOnly Property iconPP() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("iconPP", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgAdvertencia32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgAdvertencia32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgCheckBoxDesmarcado() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgCheckBoxDesmarcado", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgCheckBoxMarcado() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgCheckBoxMarcado", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgErro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgErro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgInformacao() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgInformacao", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgInformacao32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgInformacao32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property imgQuestionamento32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imgQuestionamento32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property json16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("json16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a Não foi possível localizar o arquivo..
        '''</summary>
        Public ReadOnly Property MsgArquivoNaoEncontrado() As String
            Get
                Return ResourceManager.GetString("MsgArquivoNaoEncontrado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a Contate o suporte técnico!.
        '''</summary>
        Public ReadOnly Property MsgContatoSuporteTecnico() As String
            Get
                Return ResourceManager.GetString("MsgContatoSuporteTecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a O representante informado não está relacionado ao fornecedor cadastrado..
        '''</summary>
        Public ReadOnly Property MsgRepresentanteFornecedorNaoRelacionado() As String
            Get
                Return ResourceManager.GetString("MsgRepresentanteFornecedorNaoRelacionado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a A senha informada é inválida!.
        '''</summary>
        Public ReadOnly Property MsgSenhaInvalida() As String
            Get
                Return ResourceManager.GetString("MsgSenhaInvalida", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property next16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("next16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property nextW16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nextW16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ok16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ok16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property okW16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okW16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pendente() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pendente", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property seta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("seta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property setaAzul16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("setaAzul16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property setaCima() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("setaCima", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property setaErro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("setaErro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property setaErroBaixo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("setaErroBaixo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a Advertência.
        '''</summary>
        Public ReadOnly Property TituloMsgAdvertencia() As String
            Get
                Return ResourceManager.GetString("TituloMsgAdvertencia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a Informação.
        '''</summary>
        Public ReadOnly Property TituloMsgInformativa() As String
            Get
                Return ResourceManager.GetString("TituloMsgInformativa", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Procura uma cadeia de caracteres localizada semelhante a Questionamento.
        '''</summary>
        Public ReadOnly Property TituloMsgQuestionamento() As String
            Get
                Return ResourceManager.GetString("TituloMsgQuestionamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Uma cópia localizada de System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property w16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("w16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
