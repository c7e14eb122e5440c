' Adds no members and is a named subclass of clsFindSubclasses.
Imports [AS].Comum


Public Class clsFindSubclassesLCComum
    Inherits clsFindSubclasses


End Class
