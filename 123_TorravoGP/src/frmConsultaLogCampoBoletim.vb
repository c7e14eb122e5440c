' Part of a form that does no work of its own: each control event it handles is passed straight to
' a controller object. The controller is created on first use through the Controlador property. It
' is built with a reference to the form and with references to the masked fields, grids, tab
' control, panels and button bar, so it can read and change them directly. ByRef event arguments
' are passed through unchanged in form, so values the controller writes into them go back to the
' raising control.
Partial Class frmConsultaLogCampoBoletim
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrConsultaLogCampoBoletim)

    ''' <summary>
    ''' Cached controller, Nothing until the Controlador property is first read; every handler below
    ''' goes through that property rather than this field.
    ''' </summary>
    Private glfControlador As clrConsultaLogCampoBoletim

    ReadOnly Property Controlador As clrConsultaLogCampoBoletim Implements SULibrary.ISUFormControlado(Of clrConsultaLogCampoBoletim).Controlador
        Get
            ' Lazy creation means whichever event handler fires first builds the controller, and
            ' every later event reuses the same instance and whatever state it holds.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The object initializer copies each control field's current value, so this must run after the
    ''' controls exist or the controller receives Nothing; any control the controller needs must
    ''' also be added to this list.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrConsultaLogCampoBoletim Implements ISUFormControlado(Of clrConsultaLogCampoBoletim).CriaAssociaControlador
        Return New clrConsultaLogCampoBoletim(Me) With {.mskcdcampoboletim = mskcdcampoboletim, _
                                                        .mskcdtipocadastro1 = mskcdtipocadastro1, _
                                                        .mskcdusuario = mskcdusuario, _
                                                        .picPrincipal = picPrincipal, _
                                                        .tgrCampo = tgrCampo, _
                                                        .sbbButtonBar = sbbButtonBar, _
                                                        .tgrData = tgrData, _
                                                        .mskdtinicial = mskdtinicial, _
                                                        .tgrUsuario = tgrUsuario, _
                                                        .panPagina1 = panPagina1, _
                                                        .panPagina2 = panPagina2, _
                                                        .panPagina3 = panPagina3, _
                                                        .mskdtfinal = mskdtfinal, _
                                                        .mskdtinicialU = mskdtinicialU, _
                                                        .mskdtfinalU = mskdtfinalU}
    End Function

    ''' <summary>
    ''' Clicks on the lookup buttons of the code fields are handled entirely by the controller.
    ''' </summary>
    Private Sub mskcdcampoboletim_ButtonClick() Handles mskcdcampoboletim.ButtonClick
        Controlador.mskcdcampoboletim_ButtonClick()
    End Sub
    Private Sub mskcdtipocadastro1_ButtonClick() Handles mskcdtipocadastro1.ButtonClick
        Controlador.mskcdtipocadastro1_ButtonClick()
    End Sub
    Private Sub mskcdusuario_ButtonClick() Handles mskcdusuario.ButtonClick
        Controlador.mskcdusuario_ButtonClick()
    End Sub
    ''' <summary>
    ''' PreviousTab is ByRef, so a value the controller assigns reaches the tab control's event.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub
    ''' <summary>
    ''' Print and clear commands from the button bar are forwarded without any checks here.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Load and Paint also go through Controlador, so either one can be the event that creates the
    ''' controller.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Leaving a code field hands control to the controller, which owns all validation and lookup
    ''' for that field.
    ''' </summary>
    Private Sub mskcdcampoboletim_Leave() Handles mskcdcampoboletim.Leave
        Controlador.mskcdcampoboletim_Leave()
    End Sub
    Private Sub mskcdtipocadastro1_Leave() Handles mskcdtipocadastro1.Leave
        Controlador.mskcdtipocadastro1_Leave()
    End Sub
    Private Sub mskcdUsuario_Leave() Handles mskcdusuario.Leave
        Controlador.mskcdUsuario_Leave()
    End Sub
    ''' <summary>
    ''' Both end-date fields forward Enter as well as Leave, while the start-date fields forward
    ''' only Leave.
    ''' </summary>
    Private Sub mskDtFinal_Enter() Handles mskdtfinal.Enter
        Controlador.mskDtFinal_Enter()
    End Sub
    Private Sub mskDtFinal_Leave() Handles mskdtfinal.Leave
        Controlador.mskDtFinal_Leave()
    End Sub
    Private Sub mskdtfinalU_Enter() Handles mskdtfinalU.Enter
        Controlador.mskdtfinalU_Enter()
    End Sub
    Private Sub mskdtfinalU_Leave() Handles mskdtfinalU.Leave
        Controlador.mskdtfinalU_Leave()
    End Sub
    Private Sub mskDtInicial_Leave() Handles mskdtinicial.Leave
        Controlador.mskDtInicial_Leave()
    End Sub
    Private Sub mskdtinicialU_Leave() Handles mskdtinicialU.Leave
        Controlador.mskdtinicialU_Leave()
    End Sub
    ''' <summary>
    ''' Status, Split, Row and Col identify the cell being drawn; FgColor, BgColor and FontStyle are
    ''' ByRef, so the controller decides each cell's colours and font.
    ''' </summary>
    Private Sub tgrCampo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrCampo.FetchAttributes
        Controlador.tgrCampo_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub
    Private Sub tgrData_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrData.FetchAttributes
        Controlador.tgrData_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub
    Private Sub tgrUsuario_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrUsuario.FetchAttributes
        Controlador.tgrUsuario_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can veto or redirect a tab change before it
    ''' happens.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
