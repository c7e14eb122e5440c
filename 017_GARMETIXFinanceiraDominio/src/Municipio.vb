' Carries a Municipio's full and reduced IBGE codes, its name and its UF code under their
' data-member names. EhValido returns True with no checks, so every instance passes.
Imports System.Runtime.Serialization

Public Class Municipio
    Inherits Core.EntidadeBase(Of Municipio)

    <DataMember(Name:="cdMunicipioIBGECompleto")> _
    Public Property Codigo As Integer 'int
    <DataMember(Name:="cdMunicipioIBGE")> _
    Public Property CodigoReduzido As Integer 'int
    <DataMember(Name:="dsNomeMunicipio")> _
    Public Property Nome As String 'varchar(60)
    <DataMember(Name:="dsUF")> _
    Public Property UnidadeFederacao As String 'varchar(2)

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
