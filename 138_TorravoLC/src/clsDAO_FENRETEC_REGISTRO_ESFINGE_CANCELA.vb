' Maps one FENRETEC_REGISTRO_ESFINGE_CANCELA row on clsBaseDAO. The NomeTabela override names the
' table, and the columns are the properties marked AttributeCampoGravaExclui. The subject is a
' plain Integer, which the second constructor sets. Every _EXC key is Nullable and stays Nothing
' unless the caller sets it.
Imports [AS].Comum

''' <summary>
''' Cancelamento de um registro enviado ao TCE: o assunto cancelado e a linha excluída que o
''' originou (uma só das colunas _EXC é preenchida). As ocorrências do registro passam a apontar
''' para este cancelamento.
''' </summary>
Public Class clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
    Inherits clsBaseDAO

#Region "PROPERTYS"

    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_ASSUNTO() As Integer

    ''' <summary>
    ''' Unlike ID_FENRETEC_ASSUNTO, this is Nullable, so a deleted-row key that does not apply holds
    ''' Nothing rather than 0.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property ID_PROCESSOLICITATORIO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_PUBLICACAO_ORGAO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_SUSPENSAO_PROCESSO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_ANULACAO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_DESERTA_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_FRUSTRADA_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_REVOGACAO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_HOMOLOGACAO_DELIBERACAO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_CONTRATO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_TERMOADITIVO_EXC() As Nullable(Of Integer)

    <AttributeCampoGravaExclui()> _
    Public Property ID_MEDICAO_MANUTENCAO_CONTRATO_EXC() As Nullable(Of Integer)

#End Region

#Region "PROPERTY OVERIDED"

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "FENRETEC_REGISTRO_ESFINGE_CANCELA"
        End Get
    End Property

#End Region

#Region "MÉTODOS PÚBLICOS"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Sets only the subject; each _EXC key stays Nothing until the caller fills the one that
    ''' applies.
    ''' </summary>
    Public Sub New(ByVal iD_FENRETEC_ASSUNTO As Integer)
        MyBase.New()
        Me.ID_FENRETEC_ASSUNTO = iD_FENRETEC_ASSUNTO
    End Sub

#End Region

End Class
