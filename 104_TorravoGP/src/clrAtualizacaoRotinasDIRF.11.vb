' Holds a day-and-month hours record, the constructor that builds the controller on its form and
' sets starting field values, and a cancel button reference.
Imports VB = Microsoft.VisualBasic
Partial Public Class clrAtualizacaoRotinasDirf
	Inherits SULibrary.SUControlador
	
	Friend Structure locTipoEscalas
		Dim qtHorasDia As Double
		Dim Dia As Short
		Dim mes As Short
	End Structure
	
    Public Sub sbbButtonBar_Grava()
    End Sub
    ''' <summary>
    ''' The form passes to the base controller first, then string fields start empty rather than
    ''' Nothing and the two fixed strings hold one character each.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        dadosSelecaoFuncionario = New Seleciona
        glfInTransfer = New VBLibrary.VB6FixedString(1)
        locDtPagtoAnt = ""
        locDtCompAnt = ""
        glfSql = ""
        locTpCategoria = New VBLibrary.VB6FixedString(1)
        locAviso = ""
    End Sub
#Region "Windows Form Designer generated code "
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
#End Region
End Class
