''' <summary>
''' Função do roteiro de um tipo de anexo (tabela ROTEIRO_FUNC_TIPO_ANEXO). O módulo só o converte
''' (CROTEIRO_FUNC_TIPO_ANEXO); nenhum membro é usado.
''' </summary>
Public Class clsROTEIROFUNCTIPOANEXO
End Class
