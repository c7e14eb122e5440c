''' <summary>
''' AR integration mode, coded 1 to 4; 4 stands for both 2 and 3.
''' </summary>
Public Enum enuFormaIntegracaoAR
  enuFormaIntegracaoAR_NaoUtiliza = 1
  enuFormaIntegracaoAR_UtilizaEditorRegras = 2
  enuFormaIntegracaoAR_UtilizaArquivoInterface = 3
  enuFormaIntegracaoAR_UtilizaAmbos = 4
End Enum
