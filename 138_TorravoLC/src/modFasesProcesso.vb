' Declares a module-wide variable with no As clause, so it is typed Object and reachable from any
' code without qualification, plus seven constant string keys sharing the mnuChaPubCre_ prefix,
' each with its own suffix.
Partial Public Module modFasesProcesso
    'Global (Deve ser inicializada na tela de Menu)
    Public glbFormChamador

    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_EDITAL = "mnuChaPubCre_FI01"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_RECIBO_ENTREGA = "mnuChaPubCre_FI08"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_HABILITACAO = "mnuChaPubCre_FE02"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_HABILITACAO_PERIODICA = "mnuChaPubCre_FE03"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_ADJUDICACAO = "mnuChaPubCre_FE12"


    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_RECIBO = "mnuChaPubCre_FD04"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_ADJUDICACAO = "mnuChaPubCre_FD07"


End Module
