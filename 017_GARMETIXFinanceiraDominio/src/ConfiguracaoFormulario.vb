' Describes one configured field of a generated form: its line, column and via position, size,
' decimals, mask, constant text, bold flag, situation and alignment, tied to a unidade gestora and
' a vigência date. Each DataMember gives its property an external key.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Imports FluentValidation
Public Class ConfiguracaoFormulario
    Inherits EntidadeBase(Of ConfiguracaoFormulario)

    <DataMember(Name:="idFormularioGerador")>
    Public Property IdFormularioGerador As Integer

    <DataMember(Name:="nrLinhaCampoGerador")>
    Public Property NrLinhaCampoGerador As Integer

    <DataMember(Name:="nrColunaCampoGerador")>
    Public Property NrColunaCampoGerador As Integer

    <DataMember(Name:="cdCampoGerador")>
    Public Property CdCampoGerador As Integer
    <DataMember(Name:="nrViaCampoGerador")>
    Public Property NrViaCampoGerador As Integer
    <DataMember(Name:="idCampoGerador")>
    Public Property IdCampoGerador As Integer
    <DataMember(Name:="nrTamanhoCampo")>
    Public Property NrTamanhoCampo As Integer
    <DataMember(Name:="nrDecimaisCampo")>
    Public Property NrDecimaisCampo As Integer
    <DataMember(Name:="idMascaraCampo")>
    Public Property IdMascaraCampo As Integer

    ''' <summary>
    ''' The property is UnidadeGestora but its key is cdUnidadeGestora, so lookups by key must use
    ''' the latter.
    ''' </summary>
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property UnidadeGestora As Integer

    ''' <summary>
    ''' Likewise DataVigencia travels under the key dtVigencia.
    ''' </summary>
    <DataMember(Name:="dtVigencia")>
    Public Property DataVigencia As Date

    <DataMember(Name:="dsConstante")>
    Public Property DsConstante As String

    ''' <summary>
    ''' IdNegrito is an Integer rather than a Boolean, so any integer value is kept, not only 0 or
    ''' 1.
    ''' </summary>
    <DataMember(Name:="idNegrito")>
    Public Property IdNegrito As Integer

    <DataMember(Name:="idSituacao")>
    Public Property IdSituacao As Integer


    ''' <summary>
    ''' Campo que determina o alinhamento de cada tipo do formulário
    ''' </summary>
    '''<returns>String</returns>
    <DataMember(Name:="ALINHAMENTO")>
    Public Property Alinhamento As String

End Class
