''' <summary>
''' Supplies the loaders that clsTipoDocumento_AS.Grava reaches by name. Each one adds a single
''' entry through Insere: a description, an S or A flag, a reduced code and a level.
''' </summary>
Public Class clsTipoDocumento_LC
  Inherits clsTipoDocumento_AS

  Public Sub New()
    Call MyBase.New()
  End Sub

#Region "Funções de Carregamento das Queries"

  ''' <summary>
  ''' Grava must receive "16" here, not "016", while the other codes keep their leading zero. Both
  ''' 16 entries share reduced code 145.
  ''' </summary>
  Overloads Sub CarregaCamposTipoDocumento16()
    Insere("Transferência de Itens entre Órgãos", "S", 145, 1)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento16001()
    Insere("Transferência de Itens entre Órgãos", "A", 145, 2)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento017()
    Insere("Documentos de Chamamento Público/Credenciamento", "S", 147, 1)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento017001()
    Insere("Edital", "A", 148, 2)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento017002()
    Insere("Habilitacao", "A", 149, 2)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento017003()
    Insere("Solicitação de Reserva de Recurso", "A", 150, 2)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento017004()
    Insere("Parecer Jurídico", "A", 151, 2)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento017005()
    Insere("Dispensa Reserva de Recurso", "A", 152, 2)
  End Sub

  Overloads Sub CarregaCamposTipoDocumento011013()
    Insere("Anulação de Pedido de Empenho", "A", 153, 2)
  End Sub
#End Region

End Class
