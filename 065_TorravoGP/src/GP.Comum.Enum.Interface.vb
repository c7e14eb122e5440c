' CRUD counts from 0 (Incluir) to 3; LocalUtilizadoEm runs from 1 to 3.
Imports Microsoft.VisualBasic

Public Enum CRUD
    Incluir
    Alterar
    Excluir
    Consultar
End Enum
Public Enum LocalUtilizadoEm
    Funcionario = 1
    FichaFinanceiraHeader = 2
    EntidadeExterna = 3
End Enum
