' Persistence record for the TIPO_MEDICAO_OBRA table, built on clsBaseDAO. It has an enum-typed
' code, a description and an ID_UF value, all marked AttributeCampoGravaExclui and AttributeHash.
Imports [AS].Comum

Public Class clsTipoMedicaoObra
    Inherits clsBaseDAO

#Region "Atributos"
    ''' <summary>
    ''' Typed as clsTceMg.enuTipoMedicaoObra and not as a plain Integer, so code that uses it
    ''' compares against the enum's members.
    ''' </summary>
    Private _CODIGO As clsTceMg.enuTipoMedicaoObra
    Private _DESCRICAO As String
    Private _ID_UF As Integer
#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property CODIGO() As clsTceMg.enuTipoMedicaoObra
        Get
            Return Me._CODIGO
        End Get
        Set(value As clsTceMg.enuTipoMedicaoObra)
            Me._CODIGO = Value
        End Set
    End Property


    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DESCRICAO() As String
        Get
            Return Me._DESCRICAO
        End Get
        Set(value As String)
            Me._DESCRICAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_UF() As Integer
        Get
            Return Me._ID_UF
        End Get
        Set(value As Integer)
            Me._ID_UF = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the base member with the fixed table name for this record.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "TIPO_MEDICAO_OBRA"
        End Get
    End Property

#End Region

#Region "Métodos"

#End Region

End Class
