' Hosts a tabbed screen of six grid pages, along with a type-code field, a button bar, a default
' checkbox and a message label, and hands every event it handles to a clrBoletimVariavel
' controller. The controller is built lazily on first access to Controlador and receives
' references to the form's own controls, so both classes work on the same control instances. Each
' handler passes its arguments through unchanged, including the ByRef ones. Any value the
' controller writes to KeyCode, KeyAscii, Cancel, NextTab or PreviousTab therefore reaches the
' control that raised the event. Form_Load lets the controller initialise first and then applies a
' fixed layout.
Option Explicit On 
Imports SULibrary

Public Class frmBoletimVariavel
    Inherits frmBase
    Implements ISUFormControlado(Of clrBoletimVariavel)

    ''' <summary>
    ''' Holds Nothing until Controlador is first read. In the code shown it is assigned only there,
    ''' so it keeps one controller instance after that first read.
    ''' </summary>
    Private glfControlador As clrBoletimVariavel

    Public ReadOnly Property Controlador As clrBoletimVariavel Implements ISUFormControlado(Of clrBoletimVariavel).Controlador
        Get
            ' The first read creates and caches the controller, so every handler below talks to
            ' the same instance. Calling CriaAssociaControlador directly would give a second
            ' controller that is not stored here.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrBoletimVariavel Implements ISUFormControlado(Of clrBoletimVariavel).CriaAssociaControlador
        ' The object initializer sets the control references after the constructor has run. The
        ' constructor receives only Me and cannot see these controls yet. A control left out of
        ' this list stays unset on the controller.
        Return New clrBoletimVariavel(Me) With {.mskcdtipocadastro = mskcdtipocadastro,
                                       .sbbButtonBar = sbbButtonBar,
                                       .chkPadrao = chkPadrao,
                                       .picPrincipal = picPrincipal,
                                       .panPagina1 = panPagina1,
                                       .tgrBoletim_001 = tgrBoletim_001,
                                       .panPagina2 = panPagina2,
                                       .tgrBoletim_002 = tgrBoletim_002,
                                       .panPagina3 = panPagina3,
                                       .tgrBoletim_003 = tgrBoletim_003,
                                       .panPagina4 = panPagina4,
                                       .tgrBoletim_004 = tgrBoletim_004,
                                       .panPagina5 = panPagina5,
                                       .tgrBoletim_005 = tgrBoletim_005,
                                       .panPagina6 = panPagina6,
                                       .tgrBoletim_006 = tgrBoletim_006,
                                       .lblMensagem = lblMensagem}
    End Function

    ''' <summary>
    ''' Button click on the type-code field is forwarded with no arguments.
    ''' </summary>
    Private Sub mskcdtipocadastro_ButtonClick() Handles mskcdtipocadastro.ButtonClick
        Controlador.mskcdtipocadastro_ButtonClick()
    End Sub


    ''' <summary>
    ''' PreviousTab is ByRef, so the controller can both read and change it.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Controlador.sbbButtonBar_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises this for actions other than Grava, Exclui and Limpa. parEvento names
    ''' the action, and the controller decides how to handle it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Controlador.Form_Load sits outside the Try, so an exception there propagates. Only the
    ''' layout code below is routed to supTrataErro.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
        Try

            ' Every page and grid gets the same size. With the grid at Left 90, Top 60, Width 8895
            ' and Height 3135 inside a 9045 by 3255 page, it ends at 8985 across and 3195 down.
            ' That leaves a 60-unit margin on the right and bottom as well, matching the top
            ' margin. If the page size changes, the grid numbers must change with it to keep the
            ' margins.
            picPrincipal.Left = 80
            picPrincipal.Top = 1420
            picPrincipal.Width = 9210
            picPrincipal.Height = 3795
            panPagina1.Width = 9045
            panPagina1.Height = 3255
            tgrBoletim_001.Top = 60
            tgrBoletim_001.Left = 90
            tgrBoletim_001.Height = 3135
            tgrBoletim_001.Width = 8895
            panPagina2.Width = 9045
            panPagina2.Height = 3255
            tgrBoletim_002.Top = 60
            tgrBoletim_002.Left = 90
            tgrBoletim_002.Height = 3135
            tgrBoletim_002.Width = 8895
            panPagina3.Width = 9045
            panPagina3.Height = 3255
            tgrBoletim_003.Top = 60
            tgrBoletim_003.Left = 90
            tgrBoletim_003.Height = 3135
            tgrBoletim_003.Width = 8895
            panPagina4.Width = 9045
            panPagina4.Height = 3255
            tgrBoletim_004.Top = 60
            tgrBoletim_004.Left = 90
            tgrBoletim_004.Height = 3135
            tgrBoletim_004.Width = 8895
            panPagina5.Width = 9045
            panPagina5.Height = 3255
            tgrBoletim_005.Top = 60
            tgrBoletim_005.Left = 90
            tgrBoletim_005.Height = 3135
            tgrBoletim_005.Width = 8895
            panPagina6.Width = 9045
            panPagina6.Height = 3255
            tgrBoletim_006.Top = 60
            tgrBoletim_006.Left = 90
            tgrBoletim_006.Height = 3135
            tgrBoletim_006.Width = 8895

        Catch Ex As Exception
            ' Receives the legacy Err object rather than Ex, so the handler works from Err's
            ' state.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
 
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller can set it to stop the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
 
    ''' <summary>
    ''' Enter and Leave on the type-code field are forwarded separately, so the controller can act
    ''' both when the field gets focus and when it loses it.
    ''' </summary>
    Private Sub mskcdTipoCadastro_Enter() Handles mskcdtipocadastro.Enter
        Controlador.mskcdTipoCadastro_Enter()
    End Sub

    Private Sub mskcdTipoCadastro_Leave() Handles mskcdtipocadastro.Leave
        Controlador.mskcdTipoCadastro_Leave()
    End Sub

    ''' <summary>
    ''' The six CellChange handlers differ only in which grid and controller method they use. Adding
    ''' a page means adding a control, an initializer entry, layout lines and a full set of these
    ''' handlers.
    ''' </summary>
    Private Sub tgrBoletim_001_CellChange() Handles tgrBoletim_001.CellChange
        Controlador.tgrBoletim_001_CellChange()
    End Sub

    Private Sub tgrBoletim_002_CellChange() Handles tgrBoletim_002.CellChange
        Controlador.tgrBoletim_002_CellChange()
    End Sub

    Private Sub tgrBoletim_003_CellChange() Handles tgrBoletim_003.CellChange
        Controlador.tgrBoletim_003_CellChange()
    End Sub

    Private Sub tgrBoletim_004_CellChange() Handles tgrBoletim_004.CellChange
        Controlador.tgrBoletim_004_CellChange()
    End Sub

    Private Sub tgrBoletim_005_CellChange() Handles tgrBoletim_005.CellChange
        Controlador.tgrBoletim_005_CellChange()
    End Sub

    Private Sub tgrBoletim_006_CellChange() Handles tgrBoletim_006.CellChange
        Controlador.tgrBoletim_006_CellChange()
    End Sub

    ''' <summary>
    ''' Each grid's ButtonClick goes to its own numbered controller method, so the controller knows
    ''' which page raised it without inspecting the sender.
    ''' </summary>
    Private Sub tgrBoletim_001_ButtonClick() Handles tgrBoletim_001.ButtonClick
        Controlador.tgrBoletim_001_ButtonClick()
    End Sub

    Private Sub tgrBoletim_002_ButtonClick() Handles tgrBoletim_002.ButtonClick
        Controlador.tgrBoletim_002_ButtonClick()
    End Sub

    Private Sub tgrBoletim_003_ButtonClick() Handles tgrBoletim_003.ButtonClick
        Controlador.tgrBoletim_003_ButtonClick()
    End Sub

    Private Sub tgrBoletim_004_ButtonClick() Handles tgrBoletim_004.ButtonClick
        Controlador.tgrBoletim_004_ButtonClick()
    End Sub

    Private Sub tgrBoletim_005_ButtonClick() Handles tgrBoletim_005.ButtonClick
        Controlador.tgrBoletim_005_ButtonClick()
    End Sub

    Private Sub tgrBoletim_006_ButtonClick() Handles tgrBoletim_006.ButtonClick
        Controlador.tgrBoletim_006_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so a change the controller makes here is seen by the grid after
    ''' the handler returns.
    ''' </summary>
    Private Sub tgrBoletim_001_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBoletim_001.KeyDown
        Controlador.tgrBoletim_001_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrBoletim_002_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBoletim_002.KeyDown
        Controlador.tgrBoletim_002_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrBoletim_003_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBoletim_003.KeyDown
        Controlador.tgrBoletim_003_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrBoletim_004_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBoletim_004.KeyDown
        Controlador.tgrBoletim_004_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrBoletim_005_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBoletim_005.KeyDown
        Controlador.tgrBoletim_005_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrBoletim_006_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBoletim_006.KeyDown
        Controlador.tgrBoletim_006_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace it and the grid receives the new value.
    ''' </summary>
    Private Sub tgrBoletim_001_KeyPress(ByRef KeyAscii As Short) Handles tgrBoletim_001.KeyPress
        Controlador.tgrBoletim_001_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrBoletim_002_KeyPress(ByRef KeyAscii As Short) Handles tgrBoletim_002.KeyPress
        Controlador.tgrBoletim_002_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrBoletim_003_KeyPress(ByRef KeyAscii As Short) Handles tgrBoletim_003.KeyPress
        Controlador.tgrBoletim_003_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrBoletim_004_KeyPress(ByRef KeyAscii As Short) Handles tgrBoletim_004.KeyPress
        Controlador.tgrBoletim_004_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrBoletim_005_KeyPress(ByRef KeyAscii As Short) Handles tgrBoletim_005.KeyPress
        Controlador.tgrBoletim_005_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrBoletim_006_KeyPress(ByRef KeyAscii As Short) Handles tgrBoletim_006.KeyPress
        Controlador.tgrBoletim_006_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' Leave fires when focus moves off each grid.
    ''' </summary>
    Private Sub tgrBoletim_001_Leave() Handles tgrBoletim_001.Leave
        Controlador.tgrBoletim_001_Leave()
    End Sub

    Private Sub tgrBoletim_002_Leave() Handles tgrBoletim_002.Leave
        Controlador.tgrBoletim_002_Leave()
    End Sub

    Private Sub tgrBoletim_003_Leave() Handles tgrBoletim_003.Leave
        Controlador.tgrBoletim_003_Leave()
    End Sub

    Private Sub tgrBoletim_004_Leave() Handles tgrBoletim_004.Leave
        Controlador.tgrBoletim_004_Leave()
    End Sub

    Private Sub tgrBoletim_005_Leave() Handles tgrBoletim_005.Leave
        Controlador.tgrBoletim_005_Leave()
    End Sub

    Private Sub tgrBoletim_006_Leave() Handles tgrBoletim_006.Leave
        Controlador.tgrBoletim_006_Leave()
    End Sub

    ''' <summary>
    ''' Fires before the tab switch. Setting Cancel in the controller keeps the current page, and
    ''' NextTab is ByRef, so the target can be read or changed.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub
End Class
