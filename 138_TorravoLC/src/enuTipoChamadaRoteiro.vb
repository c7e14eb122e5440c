''' <summary>
''' CriacaoFases is 0, so it is the value of any unset variable.
''' </summary>
Public Enum enuTipoChamadaRoteiro
  CriacaoFases = 0
  PermissoesMenu = 1
  ' The names the phase definitions give the building of the phases (the helpers they pass it to
  ' read no call kind).
  DefinicaoFase = CriacaoFases
  RoteiroFase = CriacaoFases
  Execucao = CriacaoFases
  MontaProcesso = CriacaoFases
  RotinaManual = CriacaoFases
  ImpressaoFases = CriacaoFases
  TelaFase = CriacaoFases
  Fases = CriacaoFases
  Criacao = CriacaoFases
  Roteiro = CriacaoFases
  ImpressaoPermissoesMenu = CriacaoFases
  FasesProcesso = CriacaoFases
  ExecucaoTela = CriacaoFases
  CriarFases = CriacaoFases
End Enum
