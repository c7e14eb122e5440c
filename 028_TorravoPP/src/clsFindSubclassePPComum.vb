' Adds no members; every behaviour comes from the inherited clsFindSubclasses.
Imports [AS].Comum

Public Class clsFindSubclassePPComum
    Inherits clsFindSubclasses

End Class
