''' <summary>
''' NaoUtiliza is 0, so an unset value means neither option is used.
''' </summary>
Public Enum enuidAplicacao
  enuNaoUtiliza = 0
  enuUtilizaCodigoAplicacao = 1
  enuUtilizaDetalhamentoFonteRecursos = 2
  ' Application codes stored already masked; no setting above selects it.
  Com_Mascara = 3
  ' Neither option, under the name of the FM application's test parameters (029).
  Nenhuma = enuNaoUtiliza
  ' Other names CP gives them.
  NaoUtiliza = enuNaoUtiliza
  Nao = enuNaoUtiliza
  NaoInformado = enuNaoUtiliza
  CodigoAplicacao = enuUtilizaCodigoAplicacao
  DetalhamentoFR = enuUtilizaDetalhamentoFonteRecursos
  ' Other names callers give these members (Sim/Aplicacao where the reports test that application codes are used,
  ' semAplicacao/Nenhum where they test that none is)
  UtilizaCodigoAplicacao = enuUtilizaCodigoAplicacao
  enuCodigoAplicacao = CodigoAplicacao
  Nao_Utiliza = NaoUtiliza
  Sim = enuUtilizaCodigoAplicacao
  Aplicacao = enuUtilizaCodigoAplicacao
  semAplicacao = enuNaoUtiliza
  Nenhum = enuNaoUtiliza
End Enum
