' Route kinds 1 to 4. Each kind carries an EnumValue attribute from [AS].Comum that holds a
' Portuguese label and an empty second argument.
Imports [AS].Comum

Public Enum enuTipoRoteiro
    <EnumValue("Fases da Requisição", "")> Requisicao = 1
    <EnumValue("Fases do Processo", "")> FaseProcesso = 2
    <EnumValue("Instrumento Contratual", "")> IntrumentoContratual = 3
    <EnumValue("Obra", "")> Obra = 4
End Enum
