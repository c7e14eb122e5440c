''' <summary>
''' Exposes a version number held as a ten-digit string. Sistema is its first seven digits formatted
''' 000.00.00, Release is its last three formatted 000, and Completa is the whole value formatted
''' 000.00.00-000. The same string is written out in three properties, so a new number must be
''' changed in all of them.
''' </summary>
Public Class clsVersaoSistema
  Public Shared ReadOnly Property Sistema As Integer
    Get
      Return Convert.ToInt32("5220104000".ToString().Substring(0, 7))
    End Get
  End Property

  Public Shared ReadOnly Property SistemaFormatada As String
    Get
      Return FormataVersaoSistema(Sistema)
    End Get
  End Property

  Public Shared Function FormataVersaoSistema(versao As Integer) As String
    Return versao.ToString("000\.00\.00")
  End Function

  Public Shared Function FormataVersaoCompleta(versao As Long) As String
    Return versao.ToString("000\.00\.00\-000")
  End Function

  Public Shared ReadOnly Property Release As Short
    Get
      Return Convert.ToInt16("5220104000".ToString().Substring(7))
    End Get
  End Property

  Public Shared ReadOnly Property ReleaseFormatada As String
    Get
      Return Release.ToString("000")
    End Get
  End Property

  Public Shared ReadOnly Property Completa As Long
    Get
      Return Convert.ToInt64("5220104000")
    End Get
  End Property

  Public Shared ReadOnly Property CompletaFormatada As String
    Get
      Return FormataVersaoCompleta(Completa)
    End Get
  End Property

End Class
