''' <summary>
''' Forma de devolver o CNPJ/CPF numa consulta SQL (FuncoesCNPJ.FormatarCampoSQL, parTipo): 1 CPF com
''' máscara, 2 CNPJ com máscara, 3 CNPJ com 14 dígitos sem pontos.
''' </summary>
Public Enum TCNPJConsulta As Short
    CPF = 1
    CNPJ = 2
    FormatadoSemPontos = 3
End Enum
