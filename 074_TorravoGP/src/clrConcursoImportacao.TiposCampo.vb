''' <summary>
''' The kinds of an imported field as TabTabelaDBArquivo(..).tpCampo holds them: the column's DAO
''' field type (Fields(..).Type), as the layout report (clrConcursoImportacao.10) and the variables'
''' import (123 clrImportacaoVariavel) read them: 8/22/23 dates, 10/12 text, the others numbers.
''' </summary>
Public Enum TipoCampoGP As Short
    Numerico = 4
    Data = 8
    Caractere = 10
End Enum

Partial Public Class clrConcursoImportacao

    Private Const eCampoData As Short = 8
    Private Const eCampoTexto As Short = 10
    Private Const eCampoTextoCentralizado As Short = 12
    Private Const eCampoTextoMaiusculo As Short = 18
    Private Const eCampoTipoNumerico0 As Short = 3
    Private Const eCampoTipoNumerico1 As Short = 4
    Private Const eCampoTipoNumerico2 As Short = 6
    Private Const eCampoTipoNumerico3 As Short = 7
    Private Const eCampoTipoNumerico4 As Short = 20
    Private Const eCampoTipoNumerico5 As Short = 21
    Private Const eCampoTipoMoeda As Short = 5
    Private Const eCampoTipoPercentual As Short = 19

End Class
