''' <summary>
''' Shared constants: a Portuguese prompt asking to confirm closing all open windows, and a date
''' standing for no date.
''' </summary>
Public Module modPPConstantes

    Public Const CONST_MENSAGEM_FECHA_TODOS_FORMS As String = "Este procedimento exige o fechamento de todas as janelas abertas. Confirma o fechamento dessas janelas?"

    ''' <summary>
    ''' 30 December 1899 is day zero of OLE Automation dates.
    ''' </summary>
    Public Const CONST_DATA_NULA As Date = #12/30/1899#

End Module
