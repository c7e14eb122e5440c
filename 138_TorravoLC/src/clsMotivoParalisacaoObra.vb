' Represents one reason a work was halted: a code typed as the clsTceMg.enuMotivoParalisacaoObra
' enumeration, a description and a state ID. It is mapped to table MOTIVO_PARALISACAO_OBRA through
' clsBaseDAO.
Imports [AS].Comum
Public Class clsMotivoParalisacaoObra
    Inherits clsBaseDAO

#Region " Propriedades "

    ''' <summary>
    ''' Typed as the enumeration rather than Integer, so code can compare it to named members;
    ''' values outside the enumeration can still be assigned, since enums are not range-checked.
    ''' </summary>
    Private _CODIGO As clsTceMg.enuMotivoParalisacaoObra
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property CODIGO() As clsTceMg.enuMotivoParalisacaoObra
        Get
            Return Me._CODIGO
        End Get
        Set(ByVal Value As clsTceMg.enuMotivoParalisacaoObra)
            Me._CODIGO = Value
        End Set
    End Property
    Private _DESCRICAO As String
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DESCRICAO() As String
        Get
            Return Me._DESCRICAO
        End Get
        Set(ByVal Value As String)
            Me._DESCRICAO = Value
        End Set
    End Property

    Private _ID_UF As Integer
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_UF() As Integer
        Get
            Return Me._ID_UF
        End Get
        Set(ByVal Value As Integer)
            Me._ID_UF = Value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "MOTIVO_PARALISACAO_OBRA"
        End Get
    End Property


    Public Sub New()
    End Sub
#End Region

End Class
