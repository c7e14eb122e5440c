' Registers a tree of specific-menu entries for the executable GPTCPR.EXE by building 56 INSERT
' statements into MenusEspecificos, one per entry. Each statement gives a depth (nrNivel), a flag
' marking entries that open a submenu (inMenu), a tag and a caption. It then queries
' PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO for any of the same 56 tags. The inserts run, in
' build order, only when that query succeeds and at least one row comes back. The tag list in
' strExecutavel and the statements in MatSQL are two hand-kept copies of one set, so adding,
' removing or renaming an entry means editing both.
Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp

Private Sub VerificaInclui_GPTCPR()
' Holds a comma-separated, single-quoted list of every dsTag inserted below, ready to be spliced
' into the two IN clauses.
Dim strExecutavel As String
' Loop index over MatSQL; a Short is ample for the 56 statements.
Dim iCont As Short
' Growing array of INSERT texts. Slot 0 is never filled or run, so the statements sit at indexes 1
' to UBound.
Dim MatSQL() As String

   ' Holds the first 24 of the 56 tags, in the same order as the first 24 inserts. The trailing
   ' comma and space let the later concatenation continue the list without adding a separator of
   ' its own.
   strExecutavel = "'Gestão de Pessoal PR', 'MenuP_CPR', 'MenuPP_CPR', 'MenuEspecifico_CPR', 'menuEsp11_CPR', 'menuEspecifico0_CPR', 'MenuTL_CPR', 'MenuTT_CPR', 'menuTP_CPR', 'MenuTE_CPR', 'MenuTI_CPR', 'menuEspecifico1_CPR', 'menuTO_CPR', 'MenuTA_CPR', 'menuEspecifico3_CPR', 'MenuAfastamento_CPR', 'menuEspecifico5_CPR', 'MenuSitPessoa_CPR', 'MenuSitPAfast_CPR', 'MenuSitPessoaTC_CPR', 'menuEspecifico7_CPR', 'MenuTU_CPR', 'MenuTG_CPR', 'MenuTC_CPR', "
  
  ' Starts with one empty slot at index 0. Each append below grows the array by one and writes at
  ' the new upper bound, so after the first append UBound is 1 and MatSQL(1) holds the root row.
  ReDim MatSQL(0)
  
  ' Every statement is appended the same way. ReDim Preserve extends the array by one and keeps
  ' the earlier strings, and the next line fills the new last slot. After all 56 appends, UBound6
  ' returns 56.
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Root entry at level 0 with inMenu 1. Its caption is a single space, and its tag is the only
  ' one not ending in _CPR; that exact text must also appear in strExecutavel.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 0, 1, 'Gestão de Pessoal PR', ' ')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' In these rows, nrNivel is the depth and the rows run in depth-first order. inMenu is 1 exactly
  ' on rows whose next row is one level deeper, e.g. MenuP_CPR at 1 is followed by MenuPP_CPR at
  ' 2. A new entry must therefore follow its parent, and that parent must carry inMenu 1.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 1, 1, 'MenuP_CPR', 'Parametrização')"
  
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Level-2 leaf under Parametrização; its inMenu is 0 because the next row climbs back to level
  ' 1.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 0, 'MenuPP_CPR', 'Parametrização')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Opens the Tabelas branch. Its level-2 submenus are Atos de Pessoal, SIM-AM (Estatística) and
  ' SIM-AM (Informações Anuais), each followed by its own level-3 leaves.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 1, 1, 'MenuEspecifico_CPR', 'Tabelas')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Level-2 parent for the level-3 entries that follow, up to Manutenção Cadastral.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 1, 'menuEsp11_CPR', 'Atos de Pessoal')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuEspecifico0_CPR', 'Função de Governo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTL_CPR', 'Lotacao')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTT_CPR', 'Tipo de Ato')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuTP_CPR', 'Tipo de Ato - Tipo de Documento Legal')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTE_CPR', 'Tipo de Cargo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTI_CPR', 'Tipo de Cargo - Tipo de Cargo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuEspecifico1_CPR', 'Padrão Cargo')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuTO_CPR', 'Tipo de Movimentação de Pessoal')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTA_CPR', 'Tipo de Movimentação de Pessoal - Ato de Pessoal')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuEspecifico3_CPR', 'Tipo de Benefício')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuAfastamento_CPR', 'Afastamento - Licença')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuEspecifico5_CPR', 'Tipo de Vínculo Parentesco')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuSitPessoa_CPR', 'Tipo de Situação da Pessoa')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuSitPAfast_CPR', 'Situação da Pessoa - Afastamento')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuSitPessoaTC_CPR', 'Situação da Pessoa - Situação de Contrato')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuEspecifico7_CPR', 'Agente de Integração')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTU_CPR', 'Espécie de Ato do Cargo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTG_CPR', 'Espécie de Ato do Cargo - Ato de Pessoal')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTC_CPR', 'Classe de Atividade')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' This tag and those after it belong to the second part of strExecutavel, which is built after
  ' the array; each of the 56 tags must stay in both places.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuVP_CPR', 'Verbas Padrão')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'menuEspecifico2_CPR', 'Verbas - Verbas Padrão')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Captions repeat across branches (Regime Previdenciário, Tipo de Cargo, Verbas Padrão), but
  ' every dsTag differs. The permission query matches on the tag, not the caption.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTR_CPR', 'Regime Previdenciário')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTS_CPR', 'Situação da Pessoa')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuTM_CPR', 'Manutenção Cadastral')"
    
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Ends the Atos de Pessoal leaves by returning to level 2 with a new parent flagged inMenu 1.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 1, 'menuEsp12_CPR', 'SIM-AM (Estatística)')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEsp18_CPR', 'Cargo Padrão')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEsp17_CPR', 'Tipo de Cargo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEsp19_CPR', 'Situação de Contrato - Tipo de Cargo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Third level-2 submenu under Tabelas; its level-3 children run until the next level-1 row.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 1, 'MenuEspPCA_CPR', 'SIM-AM (Informações Anuais)')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA11_CPR', 'Cargo')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspUniPCA2_CPR', 'Unidade Escolar')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA2_CPR', 'Indicador Funcional - Unidade Escolar')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCAIN_CPR', 'Natureza dos Atos de Agente Político')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspAGCargo_CPR', 'Agentes Políticos - Cargos ')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA3_CPR', 'Tipo de Atividade')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA4_CPR', 'Cargo - Tipo de Atividade')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCAIU_CPR', 'Tipo de Documento do Agente Político')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCARP_CPR', 'Regime Previdenciário')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspRPPCA_CPR', 'Regime - Regime Previdenciário')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA6_CPR', 'Verbas Padrão')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA7_CPR', 'Verbas - Verbas Padrão')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Back to level 1 with Gera Arquivo. Its three level-2 children are leaves, so this branch has
  ' no level-3 rows.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 1, 1, 'menuEspecifico4_CPR', 'Gera Arquivo')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 0, 'MenuEsp13_CPR', 'Atos de Pessoal')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 0, 'MenuEsp14_CPR', 'SIM-AM (Estatística)')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 0, 'MenuEspPCA8_CPR', 'SIM-AM (Informações Anuais)')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Level-1 Agrupar Empresas. Its first child is a level-2 leaf, and its second, MenuEsp10_CPR, is
  ' itself a parent with three level-3 leaves.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 1, 1, 'MenuEspecifico8_CPR', 'Agrupar Empresas')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 0, 'MenuEsp9_CPR', 'Instalação das Empresas Agrupadas')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 2, 1, 'MenuEsp10_CPR', 'Gera Arquivos Agrupados')"

  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEsp15_CPR', 'Atos de Pessoal')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEsp16_CPR', 'SIM-AM (Estatística)')"
  
  ReDim Preserve MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1) + 1)
  ' Last of the 56 statements; MatSQL now spans indexes 0 to 56, with 0 left empty.
  MatSQL(VB6ArrayMethods.UBound6(MatSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPR.EXE', 3, 0, 'MenuEspPCA9_CPR', 'SIM-AM (Informações Anuais)')"

   ' Adds the remaining 32 tags, 23 here and 9 in the next piece, in the same order as the inserts
   ' from MenuVP_CPR on. The next piece starts with a space. The final tag has no trailing comma
   ' because the IN clause closes right after it.
   strExecutavel = strExecutavel & "'MenuVP_CPR', 'menuEspecifico2_CPR', 'MenuTR_CPR', 'MenuTS_CPR', 'MenuTM_CPR', 'menuEsp12_CPR', 'MenuEsp18_CPR', 'MenuEsp17_CPR', 'MenuEsp19_CPR', 'MenuEspPCA_CPR', 'MenuEspPCA11_CPR', 'MenuEspUniPCA2_CPR', 'MenuEspPCA2_CPR', 'MenuEspPCAIN_CPR', 'MenuEspAGCargo_CPR', 'MenuEspPCA3_CPR', 'MenuEspPCA4_CPR', 'MenuEspPCAIU_CPR', 'MenuEspPCARP_CPR', 'MenuEspRPPCA_CPR', 'MenuEspPCA6_CPR', 'MenuEspPCA7_CPR', 'menuEspecifico4_CPR',"
   strExecutavel = strExecutavel & " 'MenuEsp13_CPR', 'MenuEsp14_CPR', 'MenuEspPCA8_CPR', 'MenuEspecifico8_CPR', 'MenuEsp9_CPR', 'MenuEsp10_CPR', 'MenuEsp15_CPR', 'MenuEsp16_CPR', 'MenuEspPCA9_CPR'"

   ' Both SELECTs use the same 56-tag IN list. UNION ALL keeps duplicates, which does not matter
   ' because the code only checks whether any row exists.
   glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strExecutavel & ")"
   glbSQL = glbSQL & "UNION ALL "
   glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strExecutavel & ")"
    ' The permission SELECT is opened as a dynaset. The block runs only when supCreateRecordset
    ' returns True (-1), since Not of that is 0. A failed query therefore skips both the inserts
    ' and the reset of MatSQL.
    If ((Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0) Then
        ' glbSnapShot is read right after the permission query. When it is at EOF, no insert runs,
        ' but MatSQL is still reset below.
        If Not glbSnapShot.EOF Then
            ' Starts at 1 to skip the empty slot 0. Statements run in build order, so each parent
            ' row is inserted before its children.
            For iCont = 1 To VB6ArrayMethods.UBound6(MatSQL, 1)
                glbSQL = MatSQL(iCont)
                ' Each INSERT goes through the same helper, opened as a snapshot. Here the negated
                ' result is tested for nonzero, so any return other than True (-1) counts as a
                ' failure.
                If ((Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) <> 0) Then
                        ' Leaves at the first failing insert. Rows already inserted stay, later
                        ' statements are not tried, and MatSQL is not reset; nothing in this
                        ' routine removes the earlier rows.
                        Exit Sub
                End If
            Next
        End If
       ' Shrinks MatSQL back to a single empty slot once the permission query has succeeded,
       ' whether or not the inserts ran.
       ReDim MatSQL(0)
    End If

End Sub

End Module
