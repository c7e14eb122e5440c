' Implements clsTriggerAtoLegal with both notifications, inclusion and change of a legal act for a
' table code, left empty, so either call does nothing.
Option Strict Off
Option Explicit On

Imports SULibrary
Public Class clsTriggerAtoLegalClass
    Implements clsTriggerAtoLegal

    Sub NotificarInclusaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal) Implements clsTriggerAtoLegal.NotificarInclusaoAtoLegalTabela

    End Sub

    Sub NotificarAlteracaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal) Implements clsTriggerAtoLegal.NotificarAlteracaoAtoLegalTabela

    End Sub

End Class
