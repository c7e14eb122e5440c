' Seeds the MenusEspecificos table with the menu trees of two executables, GPSIGFIS.EXE and
' GPSIPREV.EXE, using one private routine for each; both routines follow the same pattern. Each
' routine builds an array of INSERT statements, one per menu tag, and a quoted, comma-separated
' list of the same tags for an SQL IN clause. It then uses supCreateRecordset to ask the two
' permission tables whether any of those tags appear. Only when at least one row comes back does
' it run the inserts, in array order. Both routines work through the shared globals glbSQL,
' glbDatabase, glbDataBaseODBC, glbPlataforma and glbSnapShot instead of parameters.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modMenuEsp

  ''' <summary>
  ''' Builds 24 INSERTs for GPSIGFIS.EXE and runs them only if either permission table already
  ''' references one of its tags. nrNivel 0 is the root, 1 a top-level menu, and 2 and 3 nested
  ''' items. inMenu is 1 exactly on the rows whose following row sits one level deeper.
  ''' </summary>
  Private Sub VerificaInclui_GPSIGFIS()
    'Localiza os Menus Espec¡ficos
    Dim strMenusEspecificos_GPSIGFIS As String

    ' Must hold the same 24 dsTag values as the INSERTs below, in the same order. It is pasted
    ' verbatim into both IN clauses, so each tag keeps its own single quotes, commas separate the
    ' entries, and there is no trailing comma.
    strMenusEspecificos_GPSIGFIS = "'Gestão Pessoal SIG', 'menuF_SIG', 'menuS_SIG', 'MenuU_SIG', 'MnuEsp3_SIG', " & _
                                   "'MnuEsp2_SIG', 'mnuEsp4_SIG', 'MnuEsp5_SIG', 'menuD_SIG', 'menuInstA_SIG', " & _
                                   "'menuInstAD_SIG', 'menuInstC_SIG', 'menuInstS_SIG', 'menuInstR_SIG', 'MenuG_TAB', " & _
                                   "'mnuEsp7_SIG', 'mnuEsp8_SIG', 'mnuEsp6_SIG', 'MenuIM_SIG', 'menuG', 'MenuG_SIG', " & _
                                   "'menuG_TCERJ_SIG', 'MnuEsp9_SIG', 'mnuEsp10_SIG'"
    ' Short is ample for the loop, since the array tops out at index 24.
    Dim i As Short
    Dim strIncluir() As String

    ' Index 0 is left empty. Each ReDim Preserve raises the upper bound by one before filling it,
    ' so the first INSERT lands at 1. After 24 additions UBound is 24, which matches the For i = 1
    ' loop below.
    ReDim strIncluir(0)

    'Inclui Menus Espec¡ficos do GPWIN (MenusEspecificos)
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Root row (nrNivel 0, inMenu 1); its dsTag is the first entry of the IN list.
    strIncluir(UBound(strIncluir)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
      "VALUES ('GPSIGFIS.EXE', 0, 1, 'Gestão Pessoal SIG', 'SIGFIS - Sistema Integrado de Gestão Fiscal')"

    'GESTAO PESSOAL SIGFIS
    ' 	Menu Instalaçao
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' The INSERTs carry no parent column, so an item's place in the tree is given only by its
    ' nrNivel and by its position after its parent in this array. A new entry belongs right after
    ' its parent, and its tag must also be added to the IN list.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
      "VALUES ('GPSIGFIS.EXE', 1, 1, 'menuF_SIG', 'Instalação')"

    ' 	Menu SIGFIS
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 1, 'menuS_SIG', 'SIGFIS')"
    ' 		Menu Unidade Gestora
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Level-3 leaves under menuS_SIG; inMenu 0 marks rows that have no deeper rows after them.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'MenuU_SIG', 'Unidade Gestora')"
    ' 		Menu Tipo Cargo
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'MnuEsp3_SIG', 'Tipo Cargo')"
    ' 		Menu TipoCargo - Tipo Cargo
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'MnuEsp2_SIG', 'TipoCargo - Tipo Cargo')"
    ' 		Menu Vínculos - Bolsistas/Estagiários
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'mnuEsp4_SIG', 'Vínculos - Bolsistas/Estagiários')"
    ' 		Menu Tipo do Ato - Pensão
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'MnuEsp5_SIG', 'Tipo do Ato - Pensão')"

    'SIGFIS
    ' 	Menu Deliberação-212
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Back at level 2: a second submenu beside menuS_SIG under menuF_SIG, owning the level-3 rows
    ' that follow it.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 1, 'menuD_SIG', 'Deliberação-212')"
    ' 	Menu Tipo de Admissão TCE
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'menuInstA_SIG', 'Tipo de Admissão TCE')"
    ' 	Menu Tipo de Admissão (De - Para)
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'menuInstAD_SIG', 'Tipo de Admissão (De - Para)')"
    ' 	Menu Situação do Contrato TCE
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'menuInstC_SIG', 'Situação do Contrato TCE')"
    ' 	Menu Situação do Contrato (De - Para)
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'menuInstS_SIG', 'Situação do Contrato (De - Para)')"
    ' 	Menu Responsável
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 3, 0, 'menuInstR_SIG', 'Responsável')"

    ' Menu Tabelas
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Returning to level 1 closes the Instalação branch and opens the next top-level menu.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 1, 1, 'MenuG_TAB', 'Tabelas')"
    ' 	Menu Cargo dos Responsáveis
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'mnuEsp7_SIG', 'Cargo dos Responsáveis')"
    ' 	Menu Cargo dos Fiscais de Renda
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'mnuEsp8_SIG', 'Cargo dos Fiscais de Renda')"
    ' 	Menu Verbas
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'mnuEsp6_SIG', 'Verbas')"

    ' 	Menu Manutenção Cadastral
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'MenuIM_SIG', 'Manutenção Cadastral')"

    ' Menu Gera Arquivo
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Two top-level menus follow, Gera Arquivo and Relatórios. Each has inMenu 1 and only level-2
    ' leaves beneath it.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 1, 1, 'menuG', 'Gera Arquivo')"
    ' 	Menu Gera Arquivo SIGFIS
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'MenuG_SIG', 'Gera Arquivo SIGFIS')"
    ' 	Menu Gera Arquivo Deliberação-212
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'menuG_TCERJ_SIG', 'Gera Arquivo Deliberação-212')"
    ' Menu Relatórios
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 1, 1, 'MnuEsp9_SIG', 'Relatórios')"
    ' 	Menu Geração dos Responsáveis e Fiscais
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIGFIS.EXE', 2, 0, 'mnuEsp10_SIG', 'Geração dos Responsáveis e Fiscais')"

    'Rotina de verificação de exclusão
    glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strMenusEspecificos_GPSIGFIS & ")"
    ' UNION ALL keeps duplicates, which does no harm here because the code only tests whether any
    ' row exists.
    glbSQL = glbSQL & "UNION ALL "
    glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strMenusEspecificos_GPSIGFIS & ")"
    ' A failed query exits at once, so nothing is inserted. The EOF check below reads glbSnapShot,
    ' which this Snapshot call is relied on to fill.
    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

    ' EOF on the first read means neither table names any of the tags, so the inserts are skipped.
    ' One matching row in either table is enough to run all 24.
    If Not glbSnapShot.EOF Then
      ' Runs the statements in array order, starting at slot 1. Nothing here checks whether
      ' MenusEspecificos already holds these rows, so each call that passes the check issues every
      ' INSERT again.
      For i = 1 To UBound(strIncluir)
        glbSQL = strIncluir(i)
        ' On the first failing INSERT the routine exits and the remaining statements are not run.
        ' Rows already inserted are not undone here.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa, glbPlataforma) Then Exit Sub
      Next
    End If
    ' Shrinks the array back to its empty slot 0; this line is reached only when no call above
    ' failed.
    ReDim strIncluir(0)
  End Sub

  ''' <summary>
  ''' Same pattern as VerificaInclui_GPSIGFIS, here for GPSIPREV.EXE with 22 rows. The tree is
  ''' shallower: level-1 menus with level-2 leaves only.
  ''' </summary>
  Private Sub VerificaInclui_GPSIPREV()
    'Localiza os Menus Espec¡ficos
    Dim strMenusEspecificos_GPSIPREV As String

    ' Holds the same 22 tags as the INSERTs below, in the same order. 'Gestão  Pessoal SI' has two
    ' spaces and matches the root row's dsTag character for character, as does
    ' 'MenuTPAposentadoria_'.
    strMenusEspecificos_GPSIPREV = "'Gestão  Pessoal SI', 'MenuP_SIP', 'MenuPP_SIP', 'MenuT_SIP', 'MenuTD_SIP', " & _
                                   "'MenuEC_SIP', 'menuMA_SIP', 'menuOL_SIP', 'MenuGD_SIP', 'MenuTV_SIP', " & _
                                   "'MenuVO_SIP', 'MenuTC_SIP', 'MenuTPServiço_SIP', 'MenuTPAposentadoria_', " & _
                                   "'MenuTPAtoLegal_SIP', 'MenuMotIniRelDep_SIP', 'MenuMotFimRelDep_SIP', " & _
                                   "'MenuCargp_SIP', 'mnuEscolaridade', " & _
                                   "'MenuG_SIP', 'menuGG_SIP', " & _
                                   "'menuGeraXML_SIP'"

    ' The counter only has to reach 22, well within Short.
    Dim i As Short
    Dim strIncluir() As String

    ' Slot 0 stays empty, as in the other routine; after the 22 additions UBound is 22.
    ReDim strIncluir(0)

    'Inclui Menus Espec¡ficos do GPWIN (MenusEspecificos)
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Root row at nrNivel 0, whose dsCaption is a single space instead of a title.
    strIncluir(UBound(strIncluir)) =
    "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
    "VALUES ('GPSIPREV.EXE', 0, 1, 'Gestão  Pessoal SI', ' ')"

    'GESTAO PESSOAL SIP
    ' 	Menu Parametrização
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Top-level Parametrização menu (inMenu 1); its only child is the next row, at level 2.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 1, 1, 'MenuP_SIP', 'Parametrização')"

    ' 	Menu Parametrização SIPREV
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuPP_SIP', 'Parametrização SIPREV')"

    ' Menu Tabelas
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Tabelas opens a level-1 menu. The 15 level-2 rows that follow, through mnuEscolaridade, are
    ' its items.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 1, 1, 'MenuT_SIP', 'Tabelas')"

    ' 	Menu Dependente
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuTD_SIP', 'Dependente')"

    ' 	Menu Estado Civil
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuEC_SIP', 'Estado Civil')"

    ' 	Menu Motivo do Afastamento
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'menuMA_SIP', 'Motivo do Afastamento')"

    ' 	Menu Orgão por Lotação
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'menuOL_SIP', 'Orgão por Lotação')"

    ' 	Menu Tipos de Dependência
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuGD_SIP', 'Tipos de Dependência')"

    ' 	Menu Verba
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuTV_SIP', 'Verba')"

    ' 	Menu Vínculos
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuVO_SIP', 'Vínculos ')"

    ' 	Menu Tipo Cargo
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuTC_SIP', 'Tipo Cargo')"

    ' 	Menu Tipo Empresa (TS) - Serviço Público
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' This tag contains a non-ASCII ç, which must be kept identical in the IN list above for the
    ' permission lookup to match it.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuTPServiço_SIP', 'Tipo Empresa (TS) - Serviço Público')"

    ' 	Menu Tipo Aposentadoria - Código do Beneficio
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuTPAposentadoria_', 'Tipo Aposentadoria - Código do Beneficio')"

    ' 	Menu Tipo do Ato Legal
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuTPAtoLegal_SIP', 'Tipo do Ato Legal')"

    ' 	Menu Motivos do Início da Relação de Dependência
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuMotIniRelDep_SIP', 'Motivos do Início da Relação de Dependência')"

    ' 	Menu Motivos do Fim da Relação de Dependência
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuMotFimRelDep_SIP', 'Motivos do Fim da Relação de Dependência')"

    ' 	Menu Cargos
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'MenuCargp_SIP', 'Cargos')"

    'Escolaridade
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' mnuEscolaridade does not follow the _SIP suffix used elsewhere. The IN list uses the same
    ' spelling, so the two must change together.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'mnuEscolaridade', 'Escolaridade')"

    ' 	Menu Gera Arquivo
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    ' Gera Arquivo is the last level-1 menu, and its two level-2 children close the array.
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 1, 1, 'MenuG_SIP', 'Gera Arquivo')"

    ' 	Menu Gera Arquivo SIPREV
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'menuGG_SIP', 'Gera Arquivo SIPREV')"

    ' 	Menu Gera Arquivo SIPREV em XML
    ReDim Preserve strIncluir(UBound(strIncluir) + 1)
    strIncluir(UBound(strIncluir)) =
      "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
      "VALUES ('GPSIPREV.EXE', 2, 0, 'menuGeraXML_SIP', 'Gera Arquivo SIPREV em XML')"

    'Rotina de verificação de exclusão
    glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strMenusEspecificos_GPSIPREV & ")"
    ' As in the GPSIGFIS routine, the two tables are combined and only the presence of a row
    ' matters.
    glbSQL = glbSQL & "UNION ALL "
    glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strMenusEspecificos_GPSIPREV & ")"
    ' A failed lookup exits before any INSERT runs.
    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot,
                              glbPlataforma) Then Exit Sub

    ' Any permission row naming one of the 22 tags lets all 22 INSERTs run.
    If Not glbSnapShot.EOF Then
      ' Same ordered loop from slot 1. A repeat call that finds permission rows inserts the rows
      ' again.
      For i = 1 To UBound(strIncluir)
        glbSQL = strIncluir(i)
        ' Stops at the first failed INSERT, which skips the remaining statements and the array
        ' reset.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa,
                                  glbPlataforma) Then Exit Sub
      Next
    End If
    ' Empties the array back to slot 0 when every statement succeeded or none were run.
    ReDim strIncluir(0)
  End Sub

End Module
