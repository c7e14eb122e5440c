' Both clsTriggerAtoLegal notifications are empty private methods, reachable only through the
' interface, so calls made on it have no effect.
Option Strict Off
Option Explicit On
Public Class clsTriggerAtoLegalDummy
    Implements clsTriggerAtoLegal

    Private Sub clsTriggerAtoLegal_NotificarAlteracaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal) Implements clsTriggerAtoLegal.NotificarAlteracaoAtoLegalTabela

    End Sub

    Private Sub clsTriggerAtoLegal_NotificarInclusaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal) Implements clsTriggerAtoLegal.NotificarInclusaoAtoLegalTabela

    End Sub
End Class
