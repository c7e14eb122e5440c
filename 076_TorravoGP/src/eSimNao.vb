''' <summary>A yes/no flag of the public exam's classification (CONC_Classificacao.inHomologado,
''' inAdmitido, ...): 1 yes, 0 no, as 074's clrConcursoClassificacao reads and writes them.</summary>
Public Enum eSimNao As Short
    Nao = 0
    Sim = 1
End Enum
