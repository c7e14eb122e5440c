''' <summary>
'''Classe NaturezaReceitaCM
''' </summary>
''' <remarks></remarks>
Friend Class NaturezaReceitaCM
  Implements SULibrary.JalbeniaInfra.IComando

  ''' <summary>
  ''' The interface version this command reports is fixed at 1.
  ''' </summary>
  Public ReadOnly Property Versao As Short Implements SULibrary.JalbeniaInfra.IComando.Versao
    Get
      Return 1
    End Get
  End Property

  ''' <summary>
  ''' Loads the incoming message into a ContratoXml and switches on its Comando; only
  ''' EhAplicacaoFinanceira returns "OK".
  ''' </summary>
  Function Executa(parMensagem As String) As String Implements SULibrary.JalbeniaInfra.IComando.Executa
    Dim locMensagem As New SULibrary.JalbeniaInfra.ContratoXml

    locMensagem.Xml = parMensagem

    ' Every other command gets an empty string, because the Select Case has no Case Else.
    Executa = ""

    Select Case locMensagem.Comando
      Case "EhAplicacaoFinanceira"
        Executa = "OK"
    End Select

  End Function
End Class
