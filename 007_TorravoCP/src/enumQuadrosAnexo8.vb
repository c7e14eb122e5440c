''' <summary>
''' Sections run from 1 to 10 with no gaps. Renumbering one changes which section a stored
''' number names.
''' </summary>
Public Enum enumQuadrosAnexo8
    QUADRO_RECEITAS_ENSINO = 1
    QUADRO_DESPESAS_FUNDEB = 2
    QUADRO_DED_INDIC_FUNDEB = 3
    QUADRO_EXERC_SUBSEQUENTE = 4
    QUADRO_MANUTENCAO_RECEITA = 5
    QUADRO_MANUTENCAO_DESPESA = 6
    QUADRO_DEDUCOES_INSTITUC = 7
    QUADRO_OUTRAS_CONTROLE = 8
    QUADRO_RESTOS_A_PAGAR = 9
    QUADRO_FLUXO_FINANCEIRO = 10
    ' No section (0): set while titles and headings print, as modAnexo8_RREO.10/.19 set glfQuadro = 0
    QUADRO_NADA = 0
    QUADRO_NONE = 0
    Nenhum = 0
    QUADRO_INICIALIZA_VALORES = 0
    QUADRO_INDEFINIDO = 0

End Enum
