' Holds one record as eight mutable properties, each backed by a private field with nothing
' between setter and getter. System.Windows.Forms is imported for the HorizontalAlignment value
' passed to the column attribute on NroFundamentoLegal. No other property in this class is
' decorated.
Imports [AS].Comum
Imports System.Windows.Forms

Public Class ESfingeInfoPlanoPlurianual

    ''' CodigoRegistroInfo
    Public Property CodigoRegistroInfo() As String
        Get
            Return _CodigoRegistroInfo
        End Get
        Set(value As String)
            _CodigoRegistroInfo = value
        End Set
    End Property
    Private _CodigoRegistroInfo As String

    ''' CodigoControleRetorno
    Public Property CodigoControleRetorno() As String
        Get
            Return _CodigoControleRetorno
        End Get
        Set(value As String)
            _CodigoControleRetorno = value
        End Set
    End Property
    Private _CodigoControleRetorno As String

    'NroFundamentoLegal
    <AttributeNomeColunaTabelaHtml("Fundamento Legal", 10, HorizontalAlignment.Left)>
    Public Property NroFundamentoLegal() As String
        Get
            Return _NroFundamentoLegal
        End Get
        Set(value As String)
            _NroFundamentoLegal = value
        End Set
    End Property
    Private _NroFundamentoLegal As String

    'AnoInicioPPA
    Public Property AnoInicioPPA() As String
        Get
            Return _AnoInicioPPA
        End Get
        Set(value As String)
            _AnoInicioPPA = value
        End Set
    End Property
    Private _AnoInicioPPA As String

    'AnoFinalPPA
    Public Property AnoFinalPPA() As String
        Get
            Return _AnoFinalPPA
        End Get
        Set(value As String)
            _AnoFinalPPA = value
        End Set
    End Property
    Private _AnoFinalPPA As String

    'DescricaoEmenta
    Public Property DescricaoEmenta() As String
        Get
            Return _DescricaoEmenta
        End Get
        Set(value As String)
            _DescricaoEmenta = value
        End Set
    End Property
    Private _DescricaoEmenta As String

    'DataEnvioLegislativo
    Public Property DataEnvioLegislativo() As DateTime
        Get
            Return _DataEnvioLegislativo
        End Get
        Set(value As DateTime)
            _DataEnvioLegislativo = value
        End Set
    End Property
    Private _DataEnvioLegislativo As DateTime

    'NroProtocoloLegislativo
    Public Property NroProtocoloLegislativo() As String
        Get
            Return _NroProtocoloLegislativo
        End Get
        Set(value As String)
            _NroProtocoloLegislativo = value
        End Set
    End Property
    Private _NroProtocoloLegislativo As String
End Class
