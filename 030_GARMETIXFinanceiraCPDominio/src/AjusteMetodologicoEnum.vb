''' <summary>
''' Lists bimesters 1 to 6 of a year, each value equal to its bimester number, plus Bimestre0 as a
''' zero value.
''' </summary>
Public Enum AjusteMetodologicoEnum

    ''' <summary>
    ''' Its empty Description makes zero display blank.
    ''' </summary>
    <System.ComponentModel.Description("")>
    Bimestre0 = 0

    <System.ComponentModel.Description("1º Bimestre")>
    Bimestre1 = 1

    <System.ComponentModel.Description("2º Bimestre")>
    Bimestre2 = 2

    <System.ComponentModel.Description("3º Bimestre")>
    Bimestre3 = 3

    <System.ComponentModel.Description("4º Bimestre")>
    Bimestre4 = 4

    <System.ComponentModel.Description("5º Bimestre")>
    Bimestre5 = 5

    <System.ComponentModel.Description("6º Bimestre")>
    Bimestre6 = 6

End Enum
