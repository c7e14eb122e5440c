Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace arquivoFisicoWS

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ArquivoFisicoWSImplServiceSoapBinding", [Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Exception)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(enviarArquivoResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(enviarArquivo))>  _
    Partial Public Class ArquivoFisicoWSImplService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Private enviarArquivoOperationCompleted As System.Threading.SendOrPostCallback

        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New()
            Me.Url = My.MySettings.Default.FENRETEC_WebServices_arquivoFisicoWS_ArquivoFisicoWSImplService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event enviarArquivoCompleted As enviarArquivoCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://arquivofisico.ws.tce.sc.gov.br/", ResponseNamespace:="http://arquivofisico.ws.tce.sc.gov.br/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function enviarArquivo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal chaveToken As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal competencia As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arquivoFisico As arquivoFisico) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> responseTCEWS
            Dim results() As Object = Me.Invoke("enviarArquivo", New Object() {chaveToken, competencia, arquivoFisico})
            Return CType(results(0),responseTCEWS)
        End Function

        Public Overloads Sub enviarArquivoAsync(ByVal chaveToken As String, ByVal competencia As Integer, ByVal arquivoFisico As arquivoFisico)
            Me.enviarArquivoAsync(chaveToken, competencia, arquivoFisico, Nothing)
        End Sub

        Public Overloads Sub enviarArquivoAsync(ByVal chaveToken As String, ByVal competencia As Integer, ByVal arquivoFisico As arquivoFisico, ByVal userState As Object)
            If (Me.enviarArquivoOperationCompleted Is Nothing) Then
                Me.enviarArquivoOperationCompleted = AddressOf Me.OnenviarArquivoOperationCompleted
            End If
            Me.InvokeAsync("enviarArquivo", New Object() {chaveToken, competencia, arquivoFisico}, Me.enviarArquivoOperationCompleted, userState)
        End Sub

        Private Sub OnenviarArquivoOperationCompleted(ByVal arg As Object)
            If (Not (Me.enviarArquivoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent enviarArquivoCompleted(Me, New enviarArquivoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/")>  _
    Partial Public Class arquivoFisico

        Private nomeArquivoField As String

        Private arquivoField() As Byte

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property nomeArquivo() As String
            Get
                Return Me.nomeArquivoField
            End Get
            Set
                Me.nomeArquivoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property arquivo() As Byte()
            Get
                Return Me.arquivoField
            End Get
            Set
                Me.arquivoField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/")>  _
    Partial Public Class Exception

        Private messageField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/")>  _
    Partial Public Class enviarArquivoResponse

        Private returnField As responseTCEWS

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [return]() As responseTCEWS
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/")>  _
    Partial Public Class responseTCEWS

        Private dadosField() As responseTCEWSEntry

        Private mensagemField As String

        Private statusField As String

        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("entry", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property dados() As responseTCEWSEntry()
            Get
                Return Me.dadosField
            End Get
            Set
                Me.dadosField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mensagem() As String
            Get
                Return Me.mensagemField
            End Get
            Set
                Me.mensagemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/")>  _
    Partial Public Class responseTCEWSEntry

        Private keyField As String

        Private valueField As Object

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value() As Object
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://arquivofisico.ws.tce.sc.gov.br/")>  _
    Partial Public Class enviarArquivo

        Private chaveTokenField As String

        Private competenciaField As Integer

        Private arquivoFisicoField As arquivoFisico

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property chaveToken() As String
            Get
                Return Me.chaveTokenField
            End Get
            Set
                Me.chaveTokenField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property competencia() As Integer
            Get
                Return Me.competenciaField
            End Get
            Set
                Me.competenciaField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property arquivoFisico() As arquivoFisico
            Get
                Return Me.arquivoFisicoField
            End Get
            Set
                Me.arquivoFisicoField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class enviarArquivoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As responseTCEWS
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),responseTCEWS)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub enviarArquivoCompletedEventHandler(ByVal sender As Object, ByVal e As enviarArquivoCompletedEventArgs)
End Namespace
