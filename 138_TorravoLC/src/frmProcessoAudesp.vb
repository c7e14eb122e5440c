' Declares part of a form class derived from SUForm, with a priority user control, a fixed message
' and private fields for process, organ and guarantee-type objects plus three flags.
Imports VBLibrary
Imports SUControls
Imports Torravo.Comum
Imports SULibrary
Imports Torravo.AS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'Désignation requise par le Concepteur Windows Forms

    Friend WithEvents ucPrioridadeProc As ucProcessoPrioridade

    ''' <summary>
    ''' Portuguese user message saying there is no code to make the alteration with.
    ''' </summary>
    Private Const CNT_MENSAGEM_ALTERACAO As String = "Não existe código para efetuar alteração."

    Private glfProcessoAudesp As clsProcessoAudesp
    Private glfOrgaoProcesso As clsOrgaoProcesso
    Private glfTipoGarantia As clsTipoGarantia
    ''' <summary>
    ''' This flag and the two below start False, as Visual Basic Boolean fields do until assigned.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    Private glfGravaParcial As Boolean
    Private _validando As Boolean

End Class
