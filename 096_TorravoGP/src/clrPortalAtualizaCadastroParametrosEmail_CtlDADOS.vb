' Declares the four text fields that hold the e-mail titles and bodies for approval and rejection,
' plus the button bar. The form's events are handled in the other half of this class.
Imports SULibrary
Imports SUControls


Partial Public Class clrPortalAtualizaCadastroParametrosEmail 'Controlador - Migrado VB6
    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents mskTituloAprovado As ISUMask

    Public WithEvents mskTituloReprovado As ISUMask

    Public WithEvents mskMensagemAprovado As ISUMask

    Public WithEvents mskMensagemReprovado As ISUMask

    'Rotinas da ButtonBar
    Public WithEvents sbbButtonBar As ISUButtonBar


End Class
