' Declares an interface with no members, which IDaoFactory still exposes through its
' RazaoCredorDao property.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IRazaoCredorDao



End Interface
