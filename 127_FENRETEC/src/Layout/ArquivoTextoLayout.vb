' Carries a return identifier, three integer codes and two strings for XmlSerializer under the
' root element arquivoTexto. The properties pass straight through to private fields, so the
' integers are 0 and the strings Nothing until they are set.
Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace Layout
<XmlRootAttribute(ElementName:="arquivoTexto")> Public Class ArquivoTextoLayout
    
    Private IdRetornoField As Integer
   
   Private tipoTextoJuridicoField As Integer
   
   Private numeroTextoJuridicoField As String
   
   Private nomeArquivoField As String
   
   Private naturezaArquivoTextoField As Integer
   
    ''' <summary>
    ''' Unlike the other members, idRetorno has no schema reference comment, but as a public Integer
    ''' it is serialized like the rest.
    ''' </summary>
    Public Property idRetorno() As Integer
        Get
            Return Me.IdRetornoField
        End Get
        Set(ByVal value As Integer)
            Me.IdRetornoField = value
        End Set
    End Property

   '<xs:element ref="tipoTextoJuridico" minOccurs="0"/>
   Public Property tipoTextoJuridico() As Integer
      Get
         Return Me.tipoTextoJuridicoField
      End Get
      Set(ByVal value As Integer)
         Me.tipoTextoJuridicoField = value
      End Set
   End Property

   '<xs:element ref="numeroTextoJuridico" minOccurs="0"/>
   Public Property numeroTextoJuridico() As String
      Get
         Return Me.numeroTextoJuridicoField
      End Get
      Set(ByVal value As String)
         Me.numeroTextoJuridicoField = value
      End Set
   End Property

   '<xs:element ref="nomeArquivo" minOccurs="0"/>
   Public Property nomeArquivo() As String
      Get
         Return Me.nomeArquivoField
      End Get
      Set(ByVal value As String)
         Me.nomeArquivoField = value
      End Set
   End Property

   '<xs:element ref="naturezaArquivoTexto" minOccurs="0"/>
   Public Property naturezaArquivoTexto() As Integer
      Get
         Return Me.naturezaArquivoTextoField
      End Get
      Set(ByVal value As Integer)
         Me.naturezaArquivoTextoField = value
      End Set
   End Property


End Class
End Namespace
