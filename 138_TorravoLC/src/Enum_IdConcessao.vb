' Lists concession kinds by whether there is expense and revenue, numbered 0 to 4; each non-zero
' member carries an EnumValue description.
Imports [AS].Comum

Public Enum Enum_IdConcessao
    ''' <summary>
    ''' Zero is the default and has no EnumValue description.
    ''' </summary>
    Nao_Concessao = 0
    <EnumValue("Concessão sem Despesa e sem Receita", "")> Concessao_SemDespesa_SemReceita = 1
    <EnumValue("Concessão sem Despesa e com Receita", "")> Concessao_SemDespesa_ComReceita = 2
    <EnumValue("Concessão com Despesa e com Receita", "")> Concessao_ComDespesa_ComReceita = 3
    <EnumValue("Concessão com Despesa e sem Receita", "")> Concessao_ComDespesa_SemReceita = 4
End Enum
