Partial Public Class clrImprimeDocumento
    Inherits SULibrary.SUControlador

#Region "Controles"
    ''' <summary>
    ''' Controls read by the rotinas partial: cboDocumento's ListIndex plus one picks the entry
    ''' in locArrayReferencia, while cboTpCalculo and cboSqHabilitacao supply the calculation
    ''' type and sequence.
    ''' </summary>
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents cboDocumento As SUControls.ISUComboBox
    Public WithEvents cboSqHabilitacao As SUControls.ISUComboBox
    Public WithEvents lblTpCalculo As SUControls.ISULabel
    Public WithEvents Label1 As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents ImgVulto As SUControls.ISUImage
#End Region

#Region "Construtor"

    ''' <summary>
    ''' Método que vincula um ISUForm com o Formulário
    ''' </summary>
    ''' <param name="parForm">ISUForm do Formulário em questão</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

End Class
