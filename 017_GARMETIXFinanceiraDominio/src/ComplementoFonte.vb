' Holds a complement record with a code, description, type and validity window; only the code and
' both validity dates carry explicit DataMember names.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ComplementoFonte
    Inherits EntidadeBase(Of ComplementoFonte)

    <DataMember(Name:="CD_COMPLEMENTO")> Public Property cdComplemento As Integer
    Public Property Descricao As String
    <DataMember(Name:="DATA_INICIO_VIGENCIA")> Public Property DataInicioVigencia As DateTime
    <DataMember(Name:="DATA_TERMINO_VIGENCIA")> Public Property DataTerminoVigencia As DateTime
    Public Property Tipo As Short

End Class
