' Carries a destination-source code as text and its level identifier, serialized as CODIGO and
' ID_FONTE_DESTINACAO_NIVEL.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
Public Class FonteDestinacao
    Inherits EntidadeBase(Of FonteDestinacao)

#Region "PROPRIEDADES"
    <DataMember(Name:="CODIGO")>
    Public Property Codigo As String

    <DataMember(Name:="ID_FONTE_DESTINACAO_NIVEL")>
    Public Property ID_Nivel As Integer

#End Region

#Region "FUNÇÕES"

#End Region

End Class
