' Region view contract: ids, validity date, name, description, status, municipality id and a
' clsContainer of bairros.
Imports SULibrary

Public Interface IRegiaoView
    Property Id As Integer
    Property Codigo As Integer
    Property DataVigencia As Date
    Property Nome As String
    Property Descricao As String
    Property Situacao As Short
    Property IdMunicipio As Integer
    Property ListaBairros As clsContainer
End Interface
