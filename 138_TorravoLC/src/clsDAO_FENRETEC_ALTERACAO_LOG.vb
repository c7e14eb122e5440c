' Maps rows of the FENRETEC_ALTERACAO_LOG table, named through the NomeTabela override. The id
' constructor asks the base class to load the row matching that occurrence id, while the
' parameterless constructor leaves the object unloaded.
Imports [AS].Comum

Public Class clsDAO_FENRETEC_ALTERACAO_LOG
    Inherits clsBaseDAO

    <AttributeCampoGravaExclui> _
    Public Property ID_FENRETEC_REGISTRO_ESFINGE_OCORRE As Integer
    <AttributeCampoGravaExclui> _
    Public Property DADOS_ALTERADOS As String


    Public Sub New(ID_FENRETEC_REGISTRO_ESFINGE_OCORRE As Integer)
        MyBase.New()

        MyBase.InicializaObjetoFromSql(String.Format("WHERE ID_FENRETEC_REGISTRO_ESFINGE_OCORRE = {0}", ID_FENRETEC_REGISTRO_ESFINGE_OCORRE))

    End Sub

    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "FENRETEC_ALTERACAO_LOG"
        End Get

    End Property


End Class
