' Defines the request and reply messages of a web service with two operations, listar and enviar,
' as classes that XmlSerializer maps to XML, plus a class that carries only a message string. A
' caller fills a listar object, optionally with an array of item filters, or an enviar object. The
' serializer writes each property as an unqualified child element in the order set by its Order
' value. The reply is read back into listarResponse or enviarResponse, and both wrap one
' responseTCEWS holding key/value entries, a message text and a status. Every class keeps its
' state in private backing fields and raises PropertyChanged from each setter, and no class checks
' the values it is given.
Option Strict On
Option Explicit On

Imports System

Namespace LancamentoContabilPlanoUnicoWS
    
    ''' <summary>
    ''' Despite its name this class inherits Object, not System.Exception, so it cannot be thrown or
    ''' caught. Inside this namespace the name hides System.Exception, so code here that means the
    ''' system type must qualify it. DebuggerStepThrough makes the debugger step over these
    ''' accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class Exception
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private messageField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
                ' The event is raised after the field is assigned, so handlers already see the new
                ' message. It fires on every assignment, even when the value is unchanged.
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        ''' <summary>
        ''' VB creates a hidden delegate field named PropertyChangedEvent for this event, and
        ''' RaisePropertyChanged reads that field.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The delegate is copied to a local before the null test. A handler removed on another
            ' thread between the test and the call then cannot cause a null reference.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the delegate is Nothing and the notification is skipped.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class listarResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The whole reply sits under one element named return. enviarResponse uses the same
        ''' responseTCEWS shape, so code that reads status, mensagem and dados works for both
        ''' operations.
        ''' </summary>
        Private returnField As responseTCEWS
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property [return]() As responseTCEWS
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
                ' The string is the property name without the brackets used to escape the keyword.
                ' Renaming the property without updating this string leaves listeners waiting for
                ' a name that never fires.
                Me.RaisePropertyChanged("return")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a subclass can raise the event for properties it adds.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class responseTCEWS
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' XmlArray with XmlArrayItem writes a dados wrapper element with one entry child per array
        ''' element. If the reply has no dados element the field stays Nothing, so callers must test
        ''' for Nothing before looping over it.
        ''' </summary>
        Private dadosField() As responseTCEWSEntry
        
        Private mensagemField As String
        
        ''' <summary>
        ''' Order values 0, 1 and 2 fix the element sequence as dados, mensagem, status. Once any
        ''' member of a class uses Order, XmlSerializer requires it on every serialized member, so a
        ''' new property here needs an Order too.
        ''' </summary>
        Private statusField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute("entry", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property dados() As responseTCEWSEntry()
            Get
                Return Me.dadosField
            End Get
            Set
                Me.dadosField = value
                ' Only replacing the whole array raises the event. Changing an element of the
                ' array in place raises nothing.
                Me.RaisePropertyChanged("dados")
            End Set
        End Property
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
                Me.RaisePropertyChanged("status")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' Same null-safe pattern as in the other classes.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class responseTCEWSEntry
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private keyField As String
        
        ''' <summary>
        ''' Typed Object so an entry can hold any value. What the serializer produces depends on the
        ''' XML it reads: a primitive when the element names a type it knows, otherwise raw XML
        ''' nodes. Under Option Strict, callers need a type test or an explicit cast.
        ''' </summary>
        Private valueField As Object
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
                Me.RaisePropertyChanged("key")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property value() As Object
            Get
                Return Me.valueField
            End Get
            Set
                ' The property is itself named value, but inside Set the name refers to the
                ' setter's parameter, which hides the property. This line stores the incoming
                ' object, not the property.
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class enviarResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same reply wrapper as listarResponse, kept as a separate type so each operation has its
        ''' own result element.
        ''' </summary>
        Private returnField As responseTCEWS
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property [return]() As responseTCEWS
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
                Me.RaisePropertyChanged("return")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class listar
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' IsNullable:=true means that leaving this Nothing still writes a codigoUg element marked
        ''' xsi:nil instead of omitting it. Any integer, 0 included, is sent as given.
        ''' </summary>
        Private codigoUgField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' A string without IsNullable, so Nothing drops the element entirely. Nothing here checks
        ''' that it is filled in.
        ''' </summary>
        Private chaveTokenField As String
        
        ''' <summary>
        ''' A plain Integer with no Specified flag, so it is always written, and an unset value goes
        ''' out as 0.
        ''' </summary>
        Private competenciaField As Integer
        
        ''' <summary>
        ''' The element name comes from the property, so it is serialized as PAGINA even though the
        ''' field starts in lower case. Like competencia it is always sent and defaults to 0.
        ''' </summary>
        Private pAGINAField As Integer
        
        ''' <summary>
        ''' Marked with XmlElement rather than XmlArray, so each item is written as its own filtros
        ''' element directly inside listar, with no wrapper. An empty array or Nothing sends no
        ''' filtros elements.
        ''' </summary>
        Private filtrosField() As item
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property codigoUg() As System.Nullable(Of Integer)
            Get
                Return Me.codigoUgField
            End Get
            Set
                Me.codigoUgField = value
                Me.RaisePropertyChanged("codigoUg")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property chaveToken() As String
            Get
                Return Me.chaveTokenField
            End Get
            Set
                Me.chaveTokenField = value
                Me.RaisePropertyChanged("chaveToken")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property competencia() As Integer
            Get
                Return Me.competenciaField
            End Get
            Set
                Me.competenciaField = value
                Me.RaisePropertyChanged("competencia")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property PAGINA() As Integer
            Get
                Return Me.pAGINAField
            End Get
            Set
                Me.pAGINAField = value
                ' Raised with the upper-case property name, not the field name.
                Me.RaisePropertyChanged("PAGINA")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("filtros", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property filtros() As item()
            Get
                Return Me.filtrosField
            End Get
            Set
                Me.filtrosField = value
                Me.RaisePropertyChanged("filtros")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Same notification pattern: one event per setter call, carrying the exact
                ' property name.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class item
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' None of the item members uses Order, so adding Order to one of them requires adding it
        ''' to all. Each string member set to Nothing is left out of the XML.
        ''' </summary>
        Private campoField As String
        
        Private valorField As String
        
        Private tipoField As String
        
        ''' <summary>
        ''' Written only when tamanhoSpecified is True. When the element is absent on reading, it
        ''' stays 0.
        ''' </summary>
        Private tamanhoField As Integer
        
        ''' <summary>
        ''' Tied to tamanho by the serializer's Specified naming rule. On writing, tamanho is
        ''' emitted only when this is True. On reading, it is set True when a tamanho element was
        ''' present. Setting tamanho does not change this flag, so tamanho = 10 with the flag left
        ''' False sends no tamanho element.
        ''' </summary>
        Private tamanhoFieldSpecified As Boolean
        
        Private sufixo_operadorField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property campo() As String
            Get
                Return Me.campoField
            End Get
            Set
                Me.campoField = value
                Me.RaisePropertyChanged("campo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property valor() As String
            Get
                Return Me.valorField
            End Get
            Set
                Me.valorField = value
                Me.RaisePropertyChanged("valor")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tipo() As String
            Get
                Return Me.tipoField
            End Get
            Set
                Me.tipoField = value
                Me.RaisePropertyChanged("tipo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property tamanho() As Integer
            Get
                Return Me.tamanhoField
            End Get
            Set
                Me.tamanhoField = value
                Me.RaisePropertyChanged("tamanho")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tamanhoSpecified() As Boolean
            Get
                Return Me.tamanhoFieldSpecified
            End Get
            Set
                Me.tamanhoFieldSpecified = value
                ' XmlIgnore keeps the flag itself out of the XML. Its notification is separate
                ' from tamanho's, so setting both raises two events.
                Me.RaisePropertyChanged("tamanhoSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property sufixo_operador() As String
            Get
                Return Me.sufixo_operadorField
            End Get
            Set
                Me.sufixo_operadorField = value
                Me.RaisePropertyChanged("sufixo_operador")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously on the thread that called the setter.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/")>  _
    Public Class enviar
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the same chaveToken and competencia as listar, but at Order 0 and 1 because enviar
        ''' has no codigoUg.
        ''' </summary>
        Private chaveTokenField As String
        
        ''' <summary>
        ''' Always serialized, and sends 0 when never set.
        ''' </summary>
        Private competenciaField As Integer
        
        ''' <summary>
        ''' Like filtros, XmlElement on an array writes each element as a repeated
        ''' lancamentoContabilPU element directly inside enviar. Nothing or an empty array sends
        ''' none. The element name is given explicitly, so renaming the property would not change
        ''' the XML.
        ''' </summary>
        Private lancamentoContabilPUField() As lancamentoContabilPU
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property chaveToken() As String
            Get
                Return Me.chaveTokenField
            End Get
            Set
                Me.chaveTokenField = value
                Me.RaisePropertyChanged("chaveToken")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property competencia() As Integer
            Get
                Return Me.competenciaField
            End Get
            Set
                Me.competenciaField = value
                Me.RaisePropertyChanged("competencia")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("lancamentoContabilPU", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property lancamentoContabilPU() As lancamentoContabilPU()
            Get
                Return Me.lancamentoContabilPUField
            End Get
            Set
                Me.lancamentoContabilPUField = value
                ' Only replacing the array raises this event. Editing an element in place does
                ' not.
                Me.RaisePropertyChanged("lancamentoContabilPU")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying to a local first keeps the null check and the call consistent if subscribers
            ' change on another thread.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
