' Declares a controller derived from SUControlador that holds event-bound form controls, a
' Seleciona instance and string fields, and passes its form to the base constructor.
Imports GP.Comum
Imports SULibrary

Partial Public Class clrImprimeEntidadeExterna
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona

    Private LocMascara As String = ""
    Private locLocal As String = ""
    Private locLotacaoAnterior As String = ""
    Private locLinha As String = ""

    ''' <summary>
    ''' WithEvents lets this class's methods handle these controls' events through Handles clauses.
    ''' </summary>
    Public WithEvents optCnpj As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents fraInformar As SUControls.ISUFrame
    Public WithEvents optCpf As SUControls.ISUOptionButton
    Public WithEvents lbldsVerba As SUControls.ISULabel

    ''' <summary>
    ''' Field initializers, including the New Seleciona, run right after MyBase.New returns.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
