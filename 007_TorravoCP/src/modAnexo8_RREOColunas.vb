''' <summary>
''' As colunas da planilha do Anexo 8 do RREO (educação) pelos nomes que os quadros lhes dão, o
''' alinhamento das células (E/D/C, como supXLSImprimeCelula os lê) e as bordas finas dos quadros.
''' </summary>
Partial Public Module modAnexo8_RREO

    ' Colunas dos quadros de restos a pagar (da descrição, 01 a 03, à do cancelado, 07 a 09)
    Private Const COLUNA_LRF_01 As Short = 1
    Private Const COLUNA_LRF_02 As Short = 2
    Private Const COLUNA_LRF_03 As Short = 3
    Private Const COLUNA_LRF_04 As Short = 4
    Private Const COLUNA_LRF_05 As Short = 5
    Private Const COLUNA_LRF_06 As Short = 6
    Private Const COLUNA_LRF_07 As Short = 7
    Private Const COLUNA_LRF_08 As Short = 8
    Private Const COLUNA_LRF_09 As Short = 9

    ' Colunas dos quadros de despesa por nível de ensino
    Private Const PRIMEIRACOL As Short = 1
    Private Const SEGUNDACOL As Short = 2
    Private Const TERCEIRACOL As Short = 3
    Private Const QUARTACOL As Short = 4
    Private Const QUINTACOL As Short = 5
    Private Const SEXTACOL As Short = 6
    Private Const SETIMACOL As Short = 7
    Private Const OITAVACOL As Short = 8
    Private Const NONACOL As Short = 9

    ' Alinhamento horizontal e vertical das células
    Private Const gsESQUERDA As String = "E"
    Private Const gsDIREITA As String = "D"
    Private Const gsCENTRO As String = "C"

    ' Bordas finas: o contorno do quadro e as verticais entre as colunas
    Private Const xbeContornoFino As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Contorno
    Private Const xbiVerticalFino As SULibrary.XL_BORDAINTERNA = SULibrary.XL_BORDAINTERNA.Vertical

    ' As bordas pelos nomes do Excel (a de cima, a de baixo, as laterais, as verticais de dentro)
    Private Const xlEdgeTop As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Superior
    Private Const xlEdgeBottom As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Inferior
    Private Const xlEdgeLeft As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Esquerda
    Private Const xlEdgeRight As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Direita
    Private Const xlInsideVertical As SULibrary.XL_BORDAINTERNA = SULibrary.XL_BORDAINTERNA.Vertical

    ' Formatos dos valores: número com duas casas, percentual
    Private Const xlNumberDec2 As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.Numero
    Private Const xlPercent As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.Percentual

    ' O contorno grosso dos quadros e o estilo negrito dos títulos
    Private Const xbeContornoGrosso As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Contorno Or SULibrary.XL_BORDAEXTERNA.Grossa
    Private Const enuXLSBold As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.Negrito

End Module
