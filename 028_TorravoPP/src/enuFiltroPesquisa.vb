''' <summary>
''' Search filter choices valued 1 to 3; zero has no named member.
''' </summary>
Public Enum enuFiltroPesquisa
    Nao_Informado = 1
    Por_Ano = 2
    Por_Data = 3
End Enum
