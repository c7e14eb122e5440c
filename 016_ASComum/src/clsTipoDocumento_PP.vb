''' <summary>
''' Supplies loaders for clsTipoDocumento_AS.Grava. The 006 and 007 families each pair a level-1 "S"
''' heading entry with level-2 "A" entries, using one Insere call per method.
''' </summary>
Public Class clsTipoDocumento_PP
  Inherits clsTipoDocumento_AS

  Public Sub New()
    Call MyBase.New()
  End Sub

#Region "Funções de Carregamento das Queries"

  Overloads Sub CarregaCamposTipoDocumento006()
    Insere("Relatórios TCE/RJ (200/1996 - Revogada)", "S", 16, 1)
  End Sub

  'ModeloXX
  Overloads Sub CarregaCamposTipoDocumento006001()
    Insere("Modelo 13 TCE/RJ", "A", 17, 2)
  End Sub

  'ModeloXX
  Overloads Sub CarregaCamposTipoDocumento006002()
    Insere("Modelo 14 TCE/RJ", "A", 18, 2)
  End Sub

  'ModeloXX
  Overloads Sub CarregaCamposTipoDocumento006003()
    Insere("Modelo 15 TCE/RJ", "A", 19, 2)
  End Sub

  'ModeloXX
  Overloads Sub CarregaCamposTipoDocumento006004()
    Insere("Modelo 16 TCE/RJ", "A", 20, 2)
  End Sub

  ''' <summary>
  ''' Reduced code 16 is also used by the 006 heading, so both level-1 entries carry the same value.
  ''' </summary>
  Overloads Sub CarregaCamposTipoDocumento007()
    Insere("Relatórios TCE/RJ (277/2017)", "S", 16, 1)
  End Sub

  'ModeloXX
  Overloads Sub CarregaCamposTipoDocumento007001()
    Insere("Modelo 21 TCE/RJ", "A", 21, 2)
  End Sub

  'ModeloXX
  Overloads Sub CarregaCamposTipoDocumento007002()
    Insere("Modelo 23 TCE/RJ", "A", 22, 2)
  End Sub
#End Region

End Class
