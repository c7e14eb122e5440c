''' <summary>
''' A requisição global do módulo (glbClsRequisicao), criada na primeira leitura; nenhum membro
''' é usado.
''' </summary>
Public Class clsRequisicao
End Class
