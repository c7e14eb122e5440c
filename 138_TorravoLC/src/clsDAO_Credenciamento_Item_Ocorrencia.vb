' Describes one row of CREDENCIAMENTO_ITEM_OCORRENCIA for clsBaseDAO, whose NomeTabela returns
' that table name. Of its six columns, four carry both AttributeCampoGravaExclui and
' AttributeHash, while DESCRICAO_MOTIVO_DESCREDENCIAMENTO and CODIGO_USUARIO carry only
' AttributeCampoGravaExclui.
Imports [AS].Comum

Public Class clsDAO_Credenciamento_Item_Ocorrencia
   Inherits clsBaseDAO
   Private _NomeTabela As String = "CREDENCIAMENTO_ITEM_OCORRENCIA"

   Public Overrides ReadOnly Property NomeTabela() As String
      Get
         Return _NomeTabela
      End Get
   End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
   Public Property ID_CREDENCIAMENTO_ITEM As Integer
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_TIPO_OCORRENCIA_CREDENCIAMENTO As Integer
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
   Public Property DATA As Date
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
   Public Property MARCA As String
    <AttributeCampoGravaExclui()>
   Public Property DESCRICAO_MOTIVO_DESCREDENCIAMENTO As String
    <AttributeCampoGravaExclui()>
    Public Property CODIGO_USUARIO As Short

    Sub New()
   End Sub

   ''' <summary>
   ''' Sets all six columns in declaration order. The parameterless constructor leaves the numbers
   ''' at 0, DATA at the Date default and both strings at Nothing.
   ''' </summary>
   Sub New(ByVal ID_CREDENCIAMENTO_ITEM As Integer, ByVal ID_TIPO_OCORRENCIA_CREDENCIAMENTO As Integer, ByVal DATA As Date, ByVal MARCA As String, ByVal DESCRICAO_MOTIVO_DESCREDENCIAMENTO As String, ByVal CODIGO_USUARIO As Short)
      Me.ID_CREDENCIAMENTO_ITEM = ID_CREDENCIAMENTO_ITEM
      Me.ID_TIPO_OCORRENCIA_CREDENCIAMENTO = ID_TIPO_OCORRENCIA_CREDENCIAMENTO
      Me.DATA = DATA
      Me.MARCA = MARCA
      Me.DESCRICAO_MOTIVO_DESCREDENCIAMENTO = DESCRICAO_MOTIVO_DESCREDENCIAMENTO
      Me.CODIGO_USUARIO = CODIGO_USUARIO
   End Sub

End Class
