' Declares public WithEvents fields for option buttons, check boxes and a panel on this
' SUControlador subclass.
Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentacaoPessoal

    Inherits SUControlador


#Region "Atributos"

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events.
    ''' </summary>
    Public WithEvents optSeleciona1 As ISUOptionButton


    Public WithEvents pnlAviso As SUSSPanel

    Public WithEvents chkImpObs As ISUCheckBox

    Public WithEvents chkSaltaPagina As ISUCheckBox

    Public WithEvents optTodas As ISUOptionButton
    Public WithEvents optTodas1 As ISUOptionButton

#End Region


End Class
