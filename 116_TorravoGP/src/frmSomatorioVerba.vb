' A form that does no work itself: every event it handles is passed to a clrSomatorioVerba
' controller, built lazily on first use and given references to the form, the tab control, the
' button bar and five grids. Control flows from a WinForms event, through the Controlador
' property, to the controller method with the matching name, with the event arguments passed
' straight on. The only state the form keeps is the cached controller, so each handler works with
' the same controller instance.
Imports System.Windows.Forms
Imports SULibrary

Public Class frmSomatorioVerba
    Implements ISUFormControlado(Of clrSomatorioVerba)

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#Region " Declarações do Controlador "

    ''' <summary>
    ''' Cached controller. It stays Nothing until the first read of Controlador, and after that it
    ''' is the only instance this form uses.
    ''' </summary>
    Private glfControlador As clrSomatorioVerba

    ''' <summary>
    ''' Every handler reads through this property, so whichever event fires first creates the
    ''' controller. No handler needs to set it up beforehand.
    ''' </summary>
    ReadOnly Property Controlador() As clrSomatorioVerba Implements SULibrary.ISUFormControlado(Of clrSomatorioVerba).Controlador
        Get
            ' The Nothing check makes creation happen once. Later reads skip
            ' CriaAssociaControlador and return the same object, keeping the controller's state
            ' across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            ' Assigning to the property name sets the Get's return value in Visual Basic.
            Controlador = glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Copies the form's current control references into the controller once. Because the result is
    ''' cached, a first call made before the designer fields were assigned would leave the
    ''' controller holding those empty references for the form's lifetime.
    ''' </summary>
    Function CriaAssociaControlador() As clrSomatorioVerba Implements SULibrary.ISUFormControlado(Of clrSomatorioVerba).CriaAssociaControlador
        ' The controller gets the form itself, in addition to the individual controls set below.
        Dim Controle As New clrSomatorioVerba(Me)

        ' The tab control is handed over so the controller can act on SSTabVerbas_Click with
        ' access to the tabs.
        Controle.SSTabVerbas = SSTabVerbas

        Controle.tgrPisoSalarialPELDEVEX = tgrPisoSalarialPELDEVEX
        Controle.sbbButtonBar = sbbButtonBar
        Controle.tgrGratificacoesPELDEVEX = tgrGratificacoesPELDEVEX
        Controle.tgrAuxilioIndenizacoesPELDEVEX = tgrAuxilioIndenizacoesPELDEVEX
        ' The form's grid is trgOutrasVerbasRALRANIX, but the controller exposes it as
        ' trgOutrasVerbasTCERO. The handlers for this grid at the end of the file forward to the
        ' TCERO-named controller methods.
        Controle.trgOutrasVerbasTCERO = trgOutrasVerbasRALRANIX
        Controle.tgrGratFuncaoCargoComissionadoPELDEVEX = tgrGratFuncaoCargoComissionadoPELDEVEX

        CriaAssociaControlador = Controle

    End Function

#End Region

#Region " Métodos do Visual Basic "

    ''' <summary>
    ''' Form_Activate, Form_Load and Form_Unload carry no Handles clause, so they run only if
    ''' something calls them by name.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()

    End Sub

    ''' <summary>
    ''' The three button bar events (Exclui, Grava, Limpa) take no arguments, so the controller must
    ''' read whatever it needs from the controls it was given.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub

    ''' <summary>
    ''' Cancel is ByRef and passed on unchanged, so a value the controller writes to it reaches this
    ''' method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)

    End Sub


    ''' <summary>
    ''' PreviousTab is passed by reference, so the controller sees the tab that was active before
    ''' the click and can change the value.
    ''' </summary>
    Private Sub SSTabVerbas_Click(ByRef PreviousTab As Short) Handles SSTabVerbas.Click
        Controlador.SSTabVerbas_Click(PreviousTab)

    End Sub


    ''' <summary>
    ''' Each grid gets the same set of handlers (Click, ButtonClick, ColumnChange, RowDelete,
    ''' RowInsert, KeyPress, Leave), each forwarding to a controller method named after the grid and
    ''' event.
    ''' </summary>
    Private Sub tgrPisoSalarialPELDEVEX_Click() Handles tgrPisoSalarialPELDEVEX.Click
        Controlador.tgrPisoSalarialPELDEVEX_Click()

    End Sub

    Private Sub tgrPisoSalarialPELDEVEX_ButtonClick() Handles tgrPisoSalarialPELDEVEX.ButtonClick
        Controlador.tgrPisoSalarialPELDEVEX_ButtonClick()

    End Sub

    Private Sub tgrPisoSalarialPELDEVEX_ColumnChange() Handles tgrPisoSalarialPELDEVEX.ColumnChange
        Controlador.tgrPisoSalarialPELDEVEX_ColumnChange()

    End Sub

    ''' <summary>
    ''' The row number arrives by value, so the controller cannot alter the grid's copy of it.
    ''' </summary>
    Private Sub tgrPisoSalarialPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrPisoSalarialPELDEVEX.RowDelete
        Controlador.tgrPisoSalarialPELDEVEX_RowDelete(Row)

    End Sub

    Private Sub tgrPisoSalarialPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrPisoSalarialPELDEVEX.RowInsert
        Controlador.tgrPisoSalarialPELDEVEX_RowInsert(Row)

    End Sub

    ''' <summary>
    ''' KeyAscii is forwarded by reference, so any change the controller makes to the key code is
    ''' visible to whoever raised KeyPress.
    ''' </summary>
    Private Sub tgrPisoSalarialPELDEVEX_keyPress(ByRef KeyAscii As Short) Handles tgrPisoSalarialPELDEVEX.KeyPress
        Controlador.tgrPisoSalarialPELDEVEX_keyPress(KeyAscii)

    End Sub


    Private Sub tgrGratificacoesPELDEVEX_Click() Handles tgrGratificacoesPELDEVEX.Click
        Controlador.tgrGratificacoesPELDEVEX_Click()

    End Sub

    Private Sub tgrGratificacoesPELDEVEX_ButtonClick() Handles tgrGratificacoesPELDEVEX.ButtonClick
        Controlador.tgrGratificacoesPELDEVEX_ButtonClick()

    End Sub

    Private Sub tgrGratificacoesPELDEVEX_ColumnChange() Handles tgrGratificacoesPELDEVEX.ColumnChange
        Controlador.tgrGratificacoesPELDEVEX_ColumnChange()

    End Sub

    Private Sub tgrGratificacoesPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrGratificacoesPELDEVEX.RowDelete
        Controlador.tgrGratificacoesPELDEVEX_RowDelete(Row)

    End Sub

    Private Sub tgrGratificacoesPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrGratificacoesPELDEVEX.RowInsert
        Controlador.tgrGratificacoesPELDEVEX_RowInsert(Row)

    End Sub

    Private Sub tgrGratificacoesPELDEVEX_keyPress(ByRef KeyAscii As Short) Handles tgrGratificacoesPELDEVEX.KeyPress
        Controlador.tgrGratificacoesPELDEVEX_keyPress(KeyAscii)

    End Sub


    Private Sub tgrAuxilioIndenizacoesPELDEVEX_Click() Handles tgrAuxilioIndenizacoesPELDEVEX.Click
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_Click()

    End Sub

    Private Sub tgrAuxilioIndenizacoesPELDEVEX_ButtonClick() Handles tgrAuxilioIndenizacoesPELDEVEX.ButtonClick
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_ButtonClick()

    End Sub

    Private Sub tgrAuxilioIndenizacoesPELDEVEX_ColumnChange() Handles tgrAuxilioIndenizacoesPELDEVEX.ColumnChange
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_ColumnChange()

    End Sub

    Private Sub tgrAuxilioIndenizacoesPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrAuxilioIndenizacoesPELDEVEX.RowDelete
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_RowDelete(Row)

    End Sub

    Private Sub tgrAuxilioIndenizacoesPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrAuxilioIndenizacoesPELDEVEX.RowInsert
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_RowInsert(Row)

    End Sub

    Private Sub tgrAuxilioIndenizacoesPELDEVEX_keyPress(ByRef KeyAscii As Short) Handles tgrAuxilioIndenizacoesPELDEVEX.KeyPress
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_keyPress(KeyAscii)

    End Sub


    ''' <summary>
    ''' Leave handlers for all four PELDEVEX grids are grouped here instead of beside each grid's
    ''' other handlers.
    ''' </summary>
    Private Sub tgrPisoSalarialPELDEVEX_Leave() Handles tgrPisoSalarialPELDEVEX.Leave
        Controlador.tgrPisoSalarialPELDEVEX_Leave()

    End Sub

    Private Sub tgrGratificacoesPELDEVEX_Leave() Handles tgrGratificacoesPELDEVEX.Leave
        Controlador.tgrGratificacoesPELDEVEX_Leave()

    End Sub


    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_Leave() Handles tgrGratFuncaoCargoComissionadoPELDEVEX.Leave
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_Leave()

    End Sub

    Private Sub tgrAuxilioIndenizacoesPELDEVEX_Leave() Handles tgrAuxilioIndenizacoesPELDEVEX.Leave
        Controlador.tgrAuxilioIndenizacoesPELDEVEX_Leave()

    End Sub


    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_Click() Handles tgrGratFuncaoCargoComissionadoPELDEVEX.Click
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_Click()

    End Sub

    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_ButtonClick() Handles tgrGratFuncaoCargoComissionadoPELDEVEX.ButtonClick
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_ButtonClick()

    End Sub

    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_ColumnChange() Handles tgrGratFuncaoCargoComissionadoPELDEVEX.ColumnChange
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_ColumnChange()

    End Sub

    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrGratFuncaoCargoComissionadoPELDEVEX.RowDelete
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_RowDelete(Row)

    End Sub

    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrGratFuncaoCargoComissionadoPELDEVEX.RowInsert
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_RowInsert(Row)

    End Sub

    Private Sub tgrGratFuncaoCargoComissionadoPELDEVEX_keyPress(ByRef KeyAscii As Short) Handles tgrGratFuncaoCargoComissionadoPELDEVEX.KeyPress
        Controlador.tgrGratFuncaoCargoComissionadoPELDEVEX_keyPress(KeyAscii)

    End Sub


    ''' <summary>
    ''' These handlers match events on trgOutrasVerbasRALRANIX but call controller methods named
    ''' with TCERO, consistent with the mapping in CriaAssociaControlador.
    ''' </summary>
    Private Sub trgOutrasVerbasRALRANIX_Click() Handles trgOutrasVerbasRALRANIX.Click
        Controlador.trgOutrasVerbasTCERO_Click()

    End Sub

    Private Sub trgOutrasVerbasRALRANIX_ButtonClick() Handles trgOutrasVerbasRALRANIX.ButtonClick
        Controlador.trgOutrasVerbasTCERO_ButtonClick()

    End Sub

    Private Sub trgOutrasVerbasRALRANIX_RowDelete(ByVal Row As Integer) Handles trgOutrasVerbasRALRANIX.RowDelete
        Controlador.trgOutrasVerbasTCERO_RowDelete(Row)

    End Sub

    Private Sub trgOutrasVerbasRALRANIX_RowInsert(ByVal Row As Integer) Handles trgOutrasVerbasRALRANIX.RowInsert
        Controlador.trgOutrasVerbasTCERO_RowInsert(Row)

    End Sub

    Private Sub trgOutrasVerbasRALRANIX_keyPress(ByRef KeyAscii As Short) Handles trgOutrasVerbasRALRANIX.KeyPress
        Controlador.trgOutrasVerbasTCERO_keyPress(KeyAscii)

    End Sub

    Private Sub trgOutrasVerbasRALRANIX_Leave() Handles trgOutrasVerbasRALRANIX.Leave
        Controlador.trgOutrasVerbasTCERO_Leave()

    End Sub


    ''' <summary>
    ''' ColumnChange for this grid sits apart from its other handlers but forwards the same way.
    ''' </summary>
    Private Sub trgOutrasVerbasRALRANIX_ColumnChange() Handles trgOutrasVerbasRALRANIX.ColumnChange
        Controlador.trgOutrasVerbasTCERO_ColumnChange()

    End Sub

#End Region

End Class
