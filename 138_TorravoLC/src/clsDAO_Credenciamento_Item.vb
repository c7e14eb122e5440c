' Describes one row of the CREDENCIAMENTO_ITEM table for the clsBaseDAO machinery in [AS].Comum.
' The table name comes from NomeTabela, and each of the three ID properties carries the same two
' attributes.
Imports [AS].Comum

Public Class clsDAO_Credenciamento_Item
    Inherits Global.[AS].Comum.clsBaseDAO
   Private _NomeTabela As String = "CREDENCIAMENTO_ITEM"

   Public Overrides ReadOnly Property NomeTabela() As String
      Get
         Return _NomeTabela
      End Get
   End Property

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_PROCESSOLICITATORIO As Integer
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_PROPONENTE As Integer
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_ITEMOBJETO As Integer

    Sub New()
   End Sub

   ''' <summary>
   ''' Fills all three ids at once. The parameterless constructor leaves each of them at 0.
   ''' </summary>
   Sub New(ByVal ID_PROCESSOLICITATORIO As Integer, ByVal ID_PROPONENTE As Integer, ByVal ID_ITEMOBJETO As Integer)
      Me.ID_PROCESSOLICITATORIO = ID_PROCESSOLICITATORIO
      Me.ID_PROPONENTE = ID_PROPONENTE
      Me.ID_ITEMOBJETO = ID_ITEMOBJETO
   End Sub


End Class
