' Models the exchange with an accounting-entry web service. lancamentoContabilPU carries one
' entry, codigoMensagem a code with its text, listar1 the wrapped request body for listing, and
' LancamentoContabilPlanoUnicoClient the WCF proxy that calls the service. A caller fills entries
' or filters and calls a flat enviar or listar overload, which packs the arguments into a request
' object. That overload routes the request through the contract interface to the channel
' ClientBase opens and hands back only the reply's return member. The data classes serialize
' through XmlSerializer, and every property setter raises PropertyChanged so bound views can
' refresh.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace LancamentoContabilPlanoUnicoWS
    
    ''' <summary>
    ''' Each property maps to an unqualified child element in the service namespace. dataLancamento
    ''' and valorLancamento have no Specified flag, so they are always written: a new entry whose
    ''' date was never set goes out as year 1, January 1, and its amount as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class lancamentoContabilPU
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' An Integer defaults to 0, so this field alone cannot tell "no id received" from an id of
        ''' zero; idRetornoFieldSpecified carries that distinction.
        ''' </summary>
        Private idRetornoField As Integer
        
        ''' <summary>
        ''' XmlSerializer writes idRetorno only while this is True, and sets it to True itself when
        ''' a reply contains the idRetorno element.
        ''' </summary>
        Private idRetornoFieldSpecified As Boolean
        
        Private mensagemProcessamentoField As String
        
        Private codigoProcessamentoField As String
        
        Private numeroControleField As String
        
        Private numeroSequencialField As String
        
        Private dataLancamentoField As Date
        
        Private codigoContaContabilField As String
        
        Private contaCorrenteContabilField As String
        
        Private tipoLancamentoField As String
        
        Private tipoMovimentoContabilField As String
        
        Private historicoLancamentoField As String
        
        Private valorLancamentoField As Decimal
        
        Private indicativoEstornoLancamentoField As String
        
        Private attrSuperavitFinancField As String
        
        ''' <summary>
        ''' The setter does not touch the Specified flag: assigning idRetorno = 7 while
        ''' idRetornoSpecified stays False sends no idRetorno element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property idRetorno() As Integer
            Get
                Return Me.idRetornoField
            End Get
            Set
                Me.idRetornoField = value
                Me.RaisePropertyChanged("idRetorno")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML; the serializer pairs it with idRetorno by the
        ''' name pattern member plus "Specified".
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idRetornoSpecified() As Boolean
            Get
                Return Me.idRetornoFieldSpecified
            End Get
            Set
                Me.idRetornoFieldSpecified = value
                Me.RaisePropertyChanged("idRetornoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' With IsNullable, Nothing is written as an element marked xsi:nil="true" instead of being
        ''' left out; codigoProcessamento, contaCorrenteContabil and attrSuperavitFinanc follow the
        ''' same rule.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property mensagemProcessamento() As String
            Get
                Return Me.mensagemProcessamentoField
            End Get
            Set
                Me.mensagemProcessamentoField = value
                Me.RaisePropertyChanged("mensagemProcessamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property codigoProcessamento() As String
            Get
                Return Me.codigoProcessamentoField
            End Get
            Set
                Me.codigoProcessamentoField = value
                Me.RaisePropertyChanged("codigoProcessamento")
            End Set
        End Property
        
        ''' <summary>
        ''' Without IsNullable, a Nothing value here leaves the element out entirely, as it does for
        ''' codigoContaContabil, historicoLancamento and indicativoEstornoLancamento.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property numeroControle() As String
            Get
                Return Me.numeroControleField
            End Get
            Set
                Me.numeroControleField = value
                Me.RaisePropertyChanged("numeroControle")
            End Set
        End Property
        
        ''' <summary>
        ''' xs:integer has no size limit, so the value is held as String and numbers beyond the Long
        ''' range survive; the caller supplies the digit text. tipoLancamento and
        ''' tipoMovimentoContabil are typed the same way.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property numeroSequencial() As String
            Get
                Return Me.numeroSequencialField
            End Get
            Set
                Me.numeroSequencialField = value
                Me.RaisePropertyChanged("numeroSequencial")
            End Set
        End Property
        
        ''' <summary>
        ''' DataType "date" writes only year, month and day: an entry set to 2:30 PM on some day is
        ''' sent as that day, with its time and time zone dropped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property dataLancamento() As Date
            Get
                Return Me.dataLancamentoField
            End Get
            Set
                Me.dataLancamentoField = value
                Me.RaisePropertyChanged("dataLancamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property codigoContaContabil() As String
            Get
                Return Me.codigoContaContabilField
            End Get
            Set
                Me.codigoContaContabilField = value
                Me.RaisePropertyChanged("codigoContaContabil")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property contaCorrenteContabil() As String
            Get
                Return Me.contaCorrenteContabilField
            End Get
            Set
                Me.contaCorrenteContabilField = value
                Me.RaisePropertyChanged("contaCorrenteContabil")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property tipoLancamento() As String
            Get
                Return Me.tipoLancamentoField
            End Get
            Set
                Me.tipoLancamentoField = value
                Me.RaisePropertyChanged("tipoLancamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
        Public Property tipoMovimentoContabil() As String
            Get
                Return Me.tipoMovimentoContabilField
            End Get
            Set
                Me.tipoMovimentoContabilField = value
                Me.RaisePropertyChanged("tipoMovimentoContabil")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property historicoLancamento() As String
            Get
                Return Me.historicoLancamentoField
            End Get
            Set
                Me.historicoLancamentoField = value
                Me.RaisePropertyChanged("historicoLancamento")
            End Set
        End Property
        
        ''' <summary>
        ''' Decimal maps to xs:decimal, so amounts keep their exact base-10 digits with no binary
        ''' floating-point rounding.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property valorLancamento() As Decimal
            Get
                Return Me.valorLancamentoField
            End Get
            Set
                Me.valorLancamentoField = value
                Me.RaisePropertyChanged("valorLancamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property indicativoEstornoLancamento() As String
            Get
                Return Me.indicativoEstornoLancamentoField
            End Get
            Set
                Me.indicativoEstornoLancamentoField = value
                Me.RaisePropertyChanged("indicativoEstornoLancamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property attrSuperavitFinanc() As String
            Get
                Return Me.attrSuperavitFinancField
            End Get
            Set
                Me.attrSuperavitFinancField = value
                Me.RaisePropertyChanged("attrSuperavitFinanc")
            End Set
        End Property
        
        ''' <summary>
        ''' Every setter above raises this event, even when the new value equals the old one.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters work the same with or
        ''' without listeners. Being Protected, only this class or a subclass can raise the event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs an integer code with a text message. The explicit Order values fix codigo before
    ''' mensagem in the XML. XmlSerializer requires either every member of a type to carry Order or
    ''' none, so any member added here needs one too.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class codigoMensagem
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private codigoField As Integer
        
        Private codigoFieldSpecified As Boolean
        
        Private mensagemField As String
        
        ''' <summary>
        ''' Order 0 puts this element first inside the type; codigoSpecified decides whether it is
        ''' written at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property codigo() As Integer
            Get
                Return Me.codigoField
            End Get
            Set
                Me.codigoField = value
                Me.RaisePropertyChanged("codigo")
            End Set
        End Property
        
        ''' <summary>
        ''' Same rule as idRetornoSpecified: with this False, codigo is neither written nor treated
        ''' as present, whatever its value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property codigoSpecified() As Boolean
            Get
                Return Me.codigoFieldSpecified
            End Get
            Set
                Me.codigoFieldSpecified = value
                Me.RaisePropertyChanged("codigoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing message is left out of the XML, since IsNullable is not set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property mensagem() As String
            Get
                Return Me.mensagemField
            End Get
            Set
                Me.mensagemField = value
                Me.RaisePropertyChanged("mensagem")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped with WrapperName "listar" places all body members inside one listar element in the
    ''' service namespace, in their Order 0 to 4. EditorBrowsable Advanced hides the type from code
    ''' completion, leaving the flat listar overload as the usual entry point.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="listar", WrapperNamespace:="http://lanccontpu.ws.tce.sc.gov.br/", IsWrapped:=true)>  _
    Public Class listar1
        
        ''' <summary>
        ''' Being Nullable(Of Integer) with IsNullable, Nothing goes out as a nil codigoUg element
        ''' rather than being omitted.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public codigoUg As Global.System.Nullable(Of Integer)
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public chaveToken As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public competencia As Integer
        
        ''' <summary>
        ''' Sent as a plain integer; no range check is made here, so 0 or a negative value reaches
        ''' the service unchanged.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/", Order:=3),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public PAGINA As Integer
        
        ''' <summary>
        ''' XmlElement on an array writes each item as its own repeated filtros element directly
        ''' under listar, with no enclosing list element; a Nothing or empty array writes no filtros
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/", Order:=4),  _
         System.Xml.Serialization.XmlElementAttribute("filtros", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public filtros() As item
        
        ''' <summary>
        ''' The parameterless constructor is needed by the serializer to build the object before
        ''' filling its fields.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array is stored by reference, so changes the caller makes to it before the request
        ''' is sent still show up in the message.
        ''' </summary>
        Public Sub New(ByVal codigoUg As Global.System.Nullable(Of Integer), ByVal chaveToken As String, ByVal competencia As Integer, ByVal PAGINA As Integer, ByVal filtros() As item)
            MyBase.New
            Me.codigoUg = codigoUg
            Me.chaveToken = chaveToken
            Me.competencia = competencia
            Me.PAGINA = PAGINA
            Me.filtros = filtros
        End Sub
    End Class
    
    ''' <summary>
    ''' ClientBase opens the channel from the chosen endpoint on first use. Each operation has two
    ''' overloads: a request-object one that implements the contract interface, and a flat one that
    ''' builds the request object for the caller.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LancamentoContabilPlanoUnicoClient
        Inherits System.ServiceModel.ClientBase(Of LancamentoContabilPlanoUnico)
        Implements LancamentoContabilPlanoUnico
        
        ''' <summary>
        ''' Reads the one endpoint configured for this contract; ClientBase throws when the
        ''' configuration has none or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the endpoint by its configured name, which is needed when the configuration holds
        ''' several for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The address string overrides the configured address while keeping the named endpoint's
        ''' binding and behaviors.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Reads no configuration; the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Hidden from code completion like the request types; it hands the request to the channel,
        ''' so transport errors and service faults surface as exceptions from this call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function enviar(ByVal request As enviar1) As enviarResponse1 Implements LancamentoContabilPlanoUnico.enviar
            Return MyBase.Channel.enviar(request)
        End Function
        
        ''' <summary>
        ''' Packs the token, the competencia and the entry array into an enviar1 before sending.
        ''' </summary>
        Public Function enviar(ByVal chaveToken As String, ByVal competencia As Integer, ByVal lancamentoContabilPU() As lancamentoContabilPU) As responseTCEWS
            Dim inValue As enviar1 = New enviar1()
            inValue.chaveToken = chaveToken
            inValue.competencia = competencia
            inValue.lancamentoContabilPU = lancamentoContabilPU
            ' Casting to the interface dispatches to the Implements overload above instead of this
            ' flat overload, although both share the name enviar.
            Dim retVal As enviarResponse1 = CType(Me,LancamentoContabilPlanoUnico).enviar(inValue)
            ' The brackets are needed because Return is a keyword; only this member of the reply
            ' reaches the caller.
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' Same forwarding as the request-object enviar: the channel call does the network work,
        ''' and failures surface here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function listar(ByVal request As listar1) As listarResponse1 Implements LancamentoContabilPlanoUnico.listar
            Return MyBase.Channel.listar(request)
        End Function
        
        ''' <summary>
        ''' Builds the same listar1 as its five-argument constructor, field by field; a Nothing
        ''' codigoUg is sent as a nil element.
        ''' </summary>
        Public Function listar(ByVal codigoUg As Global.System.Nullable(Of Integer), ByVal chaveToken As String, ByVal competencia As Integer, ByVal PAGINA As Integer, ByVal filtros() As item) As responseTCEWS
            Dim inValue As listar1 = New listar1()
            inValue.codigoUg = codigoUg
            inValue.chaveToken = chaveToken
            inValue.competencia = competencia
            inValue.PAGINA = PAGINA
            inValue.filtros = filtros
            ' Same dispatch as in enviar: the cast sends the call to the request-object listar,
            ' which forwards it to the channel.
            Dim retVal As listarResponse1 = CType(Me,LancamentoContabilPlanoUnico).listar(inValue)
            Return retVal.[return]
        End Function
    End Class
    
End Namespace
