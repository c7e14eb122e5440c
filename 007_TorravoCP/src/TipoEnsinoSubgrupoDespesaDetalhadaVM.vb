' Flat record joining a group, its subgroup and a tipo de ensino, each with an ID, a description
' and a TMP_ counterpart ID; each DataMember name sets the key the property takes when serialized,
' such as ID_GRUPO for IdGrupo.
Imports System.Runtime.Serialization

Public Class TipoEnsinoSubgrupoDespesaDetalhadaVM

    <DataMember(Name:="ID_GRUPO")>
    Public Property IdGrupo As Integer

    <DataMember(Name:="TMP_idTipo")>
    Public Property TmpIdTipo As Integer

    <DataMember(Name:="DS_GRUPO")>
    Public Property DsGrupo As String

    <DataMember(Name:="ID_SUBGRUPO")>
    Public Property IdSubgrupo As Integer

    <DataMember(Name:="TMP_idNivel")>
    Public Property TmpIdNivel As Integer

    <DataMember(Name:="DS_SUBGRUPO")>
    Public Property DsSubgrupo As String

    <DataMember(Name:="ID_TIPO_ENSINO")>
    Public Property IdTipoEnsino As Integer

    <DataMember(Name:="TMP_idTipoEnsino")>
    Public Property TmpIdTipoEnsino As Integer

    <DataMember(Name:="DS_TIPO_ENSINO")>
    Public Property DsTipoEnsino As String

End Class
