''' <summary>
''' Windows form that holds no logic of its own: every event it handles, from load and paint through
''' the year buttons, the masked input fields, the button bar and the twelve picture boxes, is
''' passed on to one clrFeriado controller. The controller is built on the first read of
''' Controlador, gets the form itself and references to the controls it needs, and is then kept in
''' glfControlador for the life of the form. Every handler goes through the property, so whichever
''' event fires first creates the controller, and all later events share that instance and any state
''' it keeps. Control names and handler names mirror each other, so adding a control means adding it
''' to the initializer and adding a forwarding handler.
''' </summary>
Public Class frmFeriado
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrFeriado)

    ''' <summary>
    ''' Cache for the controller; it stays Nothing until Controlador is first read, then holds the
    ''' one instance every handler below uses.
    ''' </summary>
    Private glfControlador As clrFeriado

    ''' <summary>
    ''' Implements the interface's controller accessor with lazy creation, so callers get an
    ''' instance whenever CriaAssociaControlador returns one.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrFeriado Implements SULibrary.ISUFormControlado(Of clrFeriado).Controlador
        Get
            ' The check and assignment use no locking; two instances could only arise if the
            ' property were read from another thread before the first assignment finished.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property


    ''' <summary>
    ''' Builds a new controller on every call and does not store it; only the Controlador property
    ''' caches the result, so a direct call yields an instance separate from the one the event
    ''' handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFeriado Implements SULibrary.ISUFormControlado(Of clrFeriado).CriaAssociaControlador
        ' The object initializer runs after the clrFeriado constructor returns, so the constructor
        ' receives the form through Me while the control properties are still unset; they are
        ' assigned one by one afterwards, including all twelve picFig and twelve lblnmMesDia
        ' controls, numbered 000 to 011.
        CriaAssociaControlador = New clrFeriado(Me) With {.cmdAnoAnterior = cmdAnoAnterior, _
                                                            .mskAno = mskAno, _
                                                            .mskCdFilial = mskCdFilial, _
                                                            .mskSequenciaIndicadorFuncional = mskSequenciaIndicadorFuncional, _
                                                            .sbbButtonBar = sbbButtonBar, _
                                                            .picFig_000 = picFig_000, _
                                                            .picFig_001 = picFig_001, _
                                                            .picFig_002 = picFig_002, _
                                                            .picFig_003 = picFig_003, _
                                                            .picFig_004 = picFig_004, _
                                                            .picFig_005 = picFig_005, _
                                                            .picFig_006 = picFig_006, _
                                                            .picFig_007 = picFig_007, _
                                                            .picFig_008 = picFig_008, _
                                                            .picFig_009 = picFig_009, _
                                                            .picFig_010 = picFig_010, _
                                                            .picFig_011 = picFig_011, _
                                                            .lblnmMesDia_000 = lblnmMesDia_000, _
                                                            .lblnmMesDia_001 = lblnmMesDia_001, _
                                                            .lblnmMesDia_002 = lblnmMesDia_002, _
                                                            .lblnmMesDia_003 = lblnmMesDia_003, _
                                                            .lblnmMesDia_004 = lblnmMesDia_004, _
                                                            .lblnmMesDia_005 = lblnmMesDia_005, _
                                                            .lblnmMesDia_006 = lblnmMesDia_006, _
                                                            .lblnmMesDia_007 = lblnmMesDia_007, _
                                                            .lblnmMesDia_008 = lblnmMesDia_008, _
                                                            .lblnmMesDia_009 = lblnmMesDia_009, _
                                                            .lblnmMesDia_010 = lblnmMesDia_010, _
                                                            .lblnmMesDia_011 = lblnmMesDia_011, _
                                                            .imagem1 = imagem1, _
                                                            .cmdProximoAno = cmdProximoAno}
    End Function
    ''' <summary>
    ''' Each handler below only forwards to the controller method of the same name, so behaviour
    ''' changes belong in clrFeriado, not here.
    ''' </summary>
    Private Sub cmdAnoAnterior_Click() Handles cmdAnoAnterior.Click
        Controlador.cmdAnoAnterior_Click()
    End Sub
    Private Sub mskAno_ButtonClick() Handles mskAno.ButtonClick
        Controlador.mskAno_ButtonClick()
    End Sub
    Private Sub mskCdFilial_ButtonClick() Handles mskCdFilial.ButtonClick
        Controlador.mskCdFilial_ButtonClick()
    End Sub
    Private Sub mskSequenciaIndicadorFuncional_ButtonClick() Handles mskSequenciaIndicadorFuncional.ButtonClick
        Controlador.mskSequenciaIndicadorFuncional_ButtonClick()
    End Sub
    ''' <summary>
    ''' Leave on this field and Leave on mskCdFilial go to separate controller methods, so each
    ''' field's exit handling is kept apart.
    ''' </summary>
    Private Sub mskSequenciaIndicadorFuncional_Leave() Handles mskSequenciaIndicadorFuncional.Leave
        Controlador.mskSequenciaIndicadorFuncional_Leave()
    End Sub
    ''' <summary>
    ''' Exclui, Grava, Imprime and Limpa are button-bar events without arguments, each routed to its
    ''' own controller method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdProximoAno_Click() Handles cmdProximoAno.Click
        Controlador.cmdProximoAno_Click()
    End Sub
    ''' <summary>
    ''' Load normally fires before the first Paint, so the controller is usually created here; if an
    ''' earlier event already created it, that same instance is reused.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Paint can fire many times; each call reuses the cached controller rather than building a new
    ''' one.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Enter and Leave on mskAno are forwarded as a pair, so the controller can react both when
    ''' focus arrives and when it departs.
    ''' </summary>
    Private Sub mskAno_Enter() Handles mskAno.Enter
        Controlador.mskAno_Enter()
    End Sub
    Private Sub mskAno_Leave() Handles mskAno.Leave
        Controlador.mskAno_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are ByRef here; a change the controller makes reaches the event source
    ''' only if the matching clrFeriado parameters are also ByRef.
    ''' </summary>
    Private Sub mskCdFilial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdFilial.KeyDown
        Controlador.mskCdFilial_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskCdFilial_Leave() Handles mskCdFilial.Leave
        Controlador.mskCdFilial_Leave()
    End Sub
    ''' <summary>
    ''' The twelve click handlers differ only in their suffix, and each reaches the controller
    ''' method with the same number, so picFig_005 always maps to picFig_005_Click.
    ''' </summary>
    Private Sub picFig_000_Click() Handles picFig_000.Click
        Controlador.picFig_000_Click()
    End Sub
    Private Sub picFig_001_Click() Handles picFig_001.Click
        Controlador.picFig_001_Click()
    End Sub
    Private Sub picFig_002_Click() Handles picFig_002.Click
        Controlador.picFig_002_Click()
    End Sub
    Private Sub picFig_003_Click() Handles picFig_003.Click
        Controlador.picFig_003_Click()
    End Sub
    Private Sub picFig_004_Click() Handles picFig_004.Click
        Controlador.picFig_004_Click()
    End Sub
    Private Sub picFig_005_Click() Handles picFig_005.Click
        Controlador.picFig_005_Click()
    End Sub
    Private Sub picFig_006_Click() Handles picFig_006.Click
        Controlador.picFig_006_Click()
    End Sub
    Private Sub picFig_007_Click() Handles picFig_007.Click
        Controlador.picFig_007_Click()
    End Sub
    Private Sub picFig_008_Click() Handles picFig_008.Click
        Controlador.picFig_008_Click()
    End Sub
    Private Sub picFig_009_Click() Handles picFig_009.Click
        Controlador.picFig_009_Click()
    End Sub
    Private Sub picFig_010_Click() Handles picFig_010.Click
        Controlador.picFig_010_Click()
    End Sub
    Private Sub picFig_011_Click() Handles picFig_011.Click
        Controlador.picFig_011_Click()
    End Sub
    ''' <summary>
    ''' Button, Shift, x and y are passed on in the order they arrive, under the same ByRef rule as
    ''' the key handler above.
    ''' </summary>
    Private Sub picFig_000_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_000.MouseMove
        Controlador.picFig_000_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_001_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_001.MouseMove
        Controlador.picFig_001_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_002_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_002.MouseMove
        Controlador.picFig_002_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_003_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_003.MouseMove
        Controlador.picFig_003_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_004_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_004.MouseMove
        Controlador.picFig_004_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_005_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_005.MouseMove
        Controlador.picFig_005_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_006_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_006.MouseMove
        Controlador.picFig_006_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_007_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_007.MouseMove
        Controlador.picFig_007_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_008_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_008.MouseMove
        Controlador.picFig_008_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_009_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_009.MouseMove
        Controlador.picFig_009_MouseMove(Button, Shift, x, y)
    End Sub
    Private Sub picFig_010_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_010.MouseMove
        Controlador.picFig_010_MouseMove(Button, Shift, x, y)
    End Sub
    ''' <summary>
    ''' Last of the twelve MouseMove forwarders; a new picture box would need its own Click and
    ''' MouseMove handlers plus an entry in CriaAssociaControlador.
    ''' </summary>
    Private Sub picFig_011_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles picFig_011.MouseMove
        Controlador.picFig_011_MouseMove(Button, Shift, x, y)
    End Sub

End Class
