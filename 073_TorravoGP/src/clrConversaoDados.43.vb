' Controller for a data-conversion screen, declaring its option checkboxes and command buttons.
' Helpers check for a TabSal.fpg file in the chosen folder, show the elapsed run time, and
' initialise the fixed-width buffers the class uses. The timing message depends on locInicio being
' set before it is called.
Imports VBLibrary.VB6ControlArrays
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Environment
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Forms
Imports VBLibrary.VB6Constants
Imports SULibrary

Partial Public Class clrConversaoDados
    Inherits SUControlador
#Region "Dim"

    Public WithEvents Frame3D2 As SUControls.ISUFrame
    Public WithEvents chkTabOfic As SUControls.ISUCheckBox
    Public WithEvents chkParam As SUControls.ISUCheckBox
    Public WithEvents chkCBOCargo As SUControls.ISUCheckBox
    Public WithEvents chkGrupoCBOCargo As SUControls.ISUCheckBox
    Public WithEvents chkLotacao As SUControls.ISUCheckBox
    Public WithEvents chkSalFamilia As SUControls.ISUCheckBox
    Public WithEvents chkEscala As SUControls.ISUCheckBox
    Public WithEvents chkAfastamento As SUControls.ISUCheckBox
    Public WithEvents chkValeTransporte As SUControls.ISUCheckBox
    Public WithEvents chkVerbas As SUControls.ISUCheckBox
    Public WithEvents chkCadVerbasFixas As SUControls.ISUCheckBox
    Public WithEvents chkMovVar As SUControls.ISUCheckBox
    Public WithEvents chkHistorico As SUControls.ISUCheckBox
    Public WithEvents chkRecfr As SUControls.ISUCheckBox
    Public WithEvents chk13Slr As SUControls.ISUCheckBox
    Public WithEvents chkFgts As SUControls.ISUCheckBox
    Public WithEvents cmdV As SUControls.ISUCommandButton
    Public WithEvents cmdVoltaEspec As SUControls.ISUCommandButton
    Public WithEvents cmdVoltaOutras As SUControls.ISUCommandButton
    Public WithEvents cmdVoltaTabelasGener As SUControls.ISUCommandButton
    Public WithEvents Command3D1 As SUControls.ISUCommandButton
    Public WithEvents Command3D2 As SUControls.ISUCommandButton
    Public WithEvents Command3D3 As SUControls.ISUCommandButton
#End Region

    ''' <summary>
    ''' Returns True only when TabSal.fpg opens for input without error; On Error Resume Next turns
    ''' a failed open into False instead of an exception.
    ''' </summary>
    Private Function VerificaTabSal() As Boolean
        On Error Resume Next

        VerificaTabSal = False

        ' The folder comes from the entry currently selected in dirArquivo.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\TabSal.fpg"
        FileOpen6(5, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            VerificaTabSal = True
        End If
        ' The close runs whether or not the open succeeded; any error it raises is ignored.
        FileClose6(5)

    End Function

    ''' <summary>
    ''' Subtracting the start time from the current time gives a fraction of a day, for example 0.5
    ''' formatted as 12:00:00. The pointer is then reset to the default cursor.
    ''' </summary>
    Private Sub MostraMensagemTempoExecucao()
        lblMensagem.Caption = "Tempo de Execução " & _
        Format6(DateToDouble6(TimeOfDay()) - locInicio, "hh:mm:ss", 0, 0)
        pnlMsg.Visible = True
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub


    ''' <summary>
    ''' Sets up fixed-length strings of width 50 and 1, and LocQtDep0 with bounds 0 to 6, seven
    ''' elements.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        locRegistro = New VBLibrary.VB6FixedString(50)
        LocNivel1 = New VBLibrary.VB6FixedString(1)
        LocNivel2 = New VBLibrary.VB6FixedString(1)
        LocNivel3 = New VBLibrary.VB6FixedString(1)
        LocUtilizaFerias = New VBLibrary.VB6FixedString(1)
        Locin4Nivel = New VBLibrary.VB6FixedString(1)
        LocQtDep0 = New Short(6) {}
    End Sub

End Class
