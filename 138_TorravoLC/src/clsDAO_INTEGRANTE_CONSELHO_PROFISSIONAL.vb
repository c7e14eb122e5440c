' Maps INTEGRANTE_CONSELHO_PROFISSIONAL, pairing a member with a professional council and that
' member's registration number there. The three-argument constructor first asks the base class for
' the row matching the member and council pair, then writes its own arguments over the properties.
Imports [AS].Comum

Public Class clsDAO_INTEGRANTE_CONSELHO_PROFISSIONAL
    Inherits Global.[AS].Comum.clsBaseDAO

#Region "Campos da tabela"
    Private _ID_INTEGRANTE As Integer
    Private _ID_CONSELHO_PROFISSIONAL As Integer
    ''' <summary>
    ''' Long instead of Integer, so registration numbers above 2,147,483,647 fit, though any leading
    ''' zeros are lost.
    ''' </summary>
    Private _NR_CONSELHO_PROFISSIONAL As Long
#End Region

    '----------------------------------------
    'Construtor padrão
    Sub New()

    End Sub

    Sub New(iD_INTEGRANTE As Integer, iD_CONSELHO_PROFISSIONAL As Integer, nR_CONSELHO_PROFISSIONAL As Long)
        ' Member 5 with council 2 gives "WHERE ID_INTEGRANTE = 5 AND ID_CONSELHO_PROFISSIONAL =
        ' 2".
        InicializaObjetoFromSql(String.Format("WHERE ID_INTEGRANTE = {0} AND ID_CONSELHO_PROFISSIONAL = {1}", iD_INTEGRANTE, iD_CONSELHO_PROFISSIONAL))
        ' These assignments come after the lookup, so the arguments replace whatever the lookup
        ' may have put in these three properties, and the number passed in wins.
        Me.ID_INTEGRANTE = iD_INTEGRANTE
        Me.ID_CONSELHO_PROFISSIONAL = iD_CONSELHO_PROFISSIONAL
        Me.NR_CONSELHO_PROFISSIONAL = nR_CONSELHO_PROFISSIONAL
    End Sub

    ' =====================================
    ' Propriedades do objeto
    ' =====================================
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_INTEGRANTE As Integer
        Get
            Return _ID_INTEGRANTE
        End Get
        Set(value As Integer)
            _ID_INTEGRANTE = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_CONSELHO_PROFISSIONAL As Integer
        Get
            Return _ID_CONSELHO_PROFISSIONAL
        End Get
        Set(value As Integer)
            _ID_CONSELHO_PROFISSIONAL = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property NR_CONSELHO_PROFISSIONAL As Long
        Get
            Return _NR_CONSELHO_PROFISSIONAL
        End Get
        Set(value As Long)
            _NR_CONSELHO_PROFISSIONAL = value
        End Set
    End Property

    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INTEGRANTE_CONSELHO_PROFISSIONAL"
        End Get
    End Property
End Class
