' Holds the EFD-Reinf settings: the obligation start date, an environment id, production and query
' URLs in normal and restricted forms, and the developer's CNPJ, name, contact, phone and email.
' Each DataMember gives a column-style serialized name, such as DT_INICIO_OBRIG, that differs from
' the property name. No rules are added before Validate, so validity depends only on the base
' class.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ParametroEFDReinf
    Inherits EntidadeBase(Of ParametroEFDReinf)

    ''' <summary>
    ''' Data início da obrigação
    ''' </summary>
    <DataMember(Name:="DT_INICIO_OBRIG")>
    Public Property Data_Inicial_Obrigacao As DateTime

    ''' <summary>
    ''' Integer environment id; nothing in this class maps it to one of the URL pairs.
    ''' </summary>
    <DataMember(Name:="ID_AMBIENTE")>
    Public Property Id_Ambiente As Integer

    <DataMember(Name:="DS_URL_PRODUCAO")>
    Public Property Descricao_Url_Producao As String

    <DataMember(Name:="DS_URL_PRODUCAO_RES")>
    Public Property Descricao_Url_Producao_Restrita As String

    <DataMember(Name:="DS_URL_CONSULTA")>
    Public Property Descricao_Url_Consulta As String

    <DataMember(Name:="DS_URL_CONSULTA_RES")>
    Public Property Descricao_Url_Consulta_Restrita As String

    <DataMember(Name:="NR_CNPJ_DESENV")>
    Public Property Numero_Cnpj_Desenvolvedor As String

    <DataMember(Name:="NM_RAZAO_SOCIAL")>
    Public Property Razao_Social_Desenvolvedor As String

    <DataMember(Name:="NM_CONTATO")>
    Public Property Nome_Contato_Desenvovledor As String

    <DataMember(Name:="NR_TELEFONE")>
    Public Property Numero_Telefone_Desenvolvedor As String

    <DataMember(Name:="DS_EMAIL")>
    Public Property Descricao_Email_Desenvolvedor As String

#Region "Métodos"
    Private Sub Validar()
        ValidationResult = Validate(Me) ' Isso deve permanecer no final do conjunto de validações
    End Sub

    ''' <summary>
    ''' Re-runs validation on every call, so the result reflects the properties at call time.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
#End Region
End Class
