''' <summary>
''' Roteiro de um tipo de anexo (tabela ROTEIRO_TIPO_ANEXO). O módulo só o converte
''' (CROTEIRO_TIPO_ANEXO); nenhum membro é usado.
''' </summary>
Public Class clsROTEIROTIPOANEXO
End Class
