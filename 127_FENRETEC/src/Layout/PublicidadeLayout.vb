' Holds one publication notice for a legal text, written as a publicidade element. It names the
' medium type and outlet and flags whether a deadline was reopened.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="publicidade")>
Public Class PublicidadeLayout

    Public Property idRetorno As Integer
    Public Property tipoTextoJuridico As Integer
    Public Property numeroTextoJuridico As String
    Public Property dataPublicacao As String
    Public Property numeroSequencial As Integer
    Public Property tipoMeioComunicacao As Integer
    Public Property nomeVeiculoComunicacao As String
    Public Property indicativoReaberturaPrazo As String
End Class
End Namespace
