''' <summary>
''' Access check result: not validated (0), validated (1) or validated with a registration change
''' (2).
''' </summary>
Public Enum enuOpcaoValidacaoAcessoUsuario
    NaoValidouAcesso = 0
    AcessoValidado = 1
    AcessoValidadoAlteracaoCadastro = 2
End Enum
