' Describes an organ-and-unit record by its Short codes, several descriptive text fields and an
' institutional classification kept as text, with DataMember names for each field.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class OrgaoUnidade
    Inherits EntidadeBase(Of OrgaoUnidade)

    <DataMember(Name:="cdOrgao")>
    Public Property CodigoOrgao As Short
    <DataMember(Name:="cdUnidade")>
    Public Property CodigoUnidade As Short
    ''' <summary>
    ''' The external name is cdDepartamento even though the property is CodigoUnidadeExecutora, so
    ''' anything matching on field names must use cdDepartamento.
    ''' </summary>
    <DataMember(Name:="cdDepartamento")>
    Public Property CodigoUnidadeExecutora As Short
    <DataMember(Name:="dsOrgaoUnidade")>
    Public Property Descricao As String
    <DataMember(Name:="dsCampoAtuacao")>
    Public Property CampoAtuacao As String
    <DataMember(Name:="dsLegislacao")>
    Public Property Legislacao As String
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Short
    <DataMember(Name:="nrClassificacaoInstitucional")>
    Public Property ClassificacaoInstitucional As String
End Class
