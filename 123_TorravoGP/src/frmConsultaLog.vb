' The form hands nearly all of its behaviour to a clrConsultaLog controller, which it creates the
' first time it is needed and gives references to the form's controls. Every handler below reaches
' the controller through the Controlador property, so whichever handler runs first creates it.
' Form_Load forces the sizes of the tab container and its four pages, then hands over to the
' controller's own load. The form keeps only the per-column help context ids of the four grids;
' the fetch, tab-change and unload handlers pass their ByRef arguments through so the controller
' can write results back.
Imports SULibrary

Partial Public Class frmConsultaLog

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and only that getter assigns it.
    ''' </summary>
    Private glfControlador As clrConsultaLog

    Public ReadOnly Property Controlador() As clrConsultaLog Implements SULibrary.ISUFormControlado(Of clrConsultaLog).Controlador
        Get
            ' Lazy creation means one controller per form instance; later reads reuse it along
            ' with the control references it was given.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrConsultaLog Implements ISUFormControlado(Of clrConsultaLog).CriaAssociaControlador
        ' The object initializer fills the controller's control fields right after construction. A
        ' control the controller needs but that is not listed here stays unassigned in the
        ' controller.
        Return New clrConsultaLog(Me) With {.picPrincipal = picPrincipal, .tgrCadastro = tgrCadastro, .sbbButtonBar = sbbButtonBar, .mskcdtipocadastro = mskcdtipocadastro, .tgrCampo = tgrCampo, .mskcdtipocadastro1 = mskcdtipocadastro1, .tgrData = tgrData, .mskdtinicial = mskdtinicial, .tgrUsuario = tgrUsuario, .mskcdusuario = mskcdusuario, .txtdstipocadastro = txtdstipocadastro, .mskcdcampoboletim = mskcdcampoboletim, .mskdtfinal = mskdtfinal, .mskdtinicialU = mskdtinicialU, .mskdtfinalU = mskdtfinalU, .Pagina1 = Pagina1, .Pagina2 = Pagina2, .Pagina3 = Pagina3, .Pagina4 = Pagina4}
    End Function

    ''' <summary>
    ''' PreviousTab is received by reference but is not passed to the controller.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click()
    End Sub

    Private Sub txtdstipocadastro_ButtonClick() Handles txtdstipocadastro.ButtonClick
        Controlador.txtdstipocadastro_ButtonClick()
    End Sub

    Private Sub mskcdcampoboletim_ButtonClick() Handles mskcdcampoboletim.ButtonClick
        Controlador.mskcdcampoboletim_ButtonClick()
    End Sub

    Private Sub mskcdtipocadastro_ButtonClick() Handles mskcdtipocadastro.ButtonClick
        Controlador.mskcdtipocadastro_ButtonClick()
    End Sub

    Private Sub mskcdtipocadastro1_ButtonClick() Handles mskcdtipocadastro1.ButtonClick
        Controlador.mskcdtipocadastro1_ButtonClick()
    End Sub

    Private Sub mskcdusuario_ButtonClick() Handles mskcdusuario.ButtonClick
        Controlador.mskcdusuario_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Try
            ' VS2003 Problema com tamanho dos 3 kinds de TAB, Foi necessário forçar os valores
            picPrincipal.Left = 60
            ' Adds up to a top offset of 865 (65 + 600 + 200).
            picPrincipal.Top = 65 + 600 + 200
            picPrincipal.Width = 9135
            picPrincipal.Height = 4095

            ' Each page is 8900 by 3650, inside the container's 9135 by 4095, leaving 235 across
            ' and 445 down.
            Pagina1.Width = 8900
            Pagina1.Height = 3650
            Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

            Pagina2.Width = 8900
            Pagina2.Height = 3650
            Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

            Pagina3.Width = 8900
            Pagina3.Height = 3650
            Pagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

            Pagina4.Width = 8900
            Pagina4.Height = 3650
            Pagina4.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

        Catch E As Exception
            ' A failure while sizing is reported but does not end the load, so the controller's
            ' Form_Load below still runs.
            supTrataErro(Err, Nothing)
        End Try
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel goes by reference, so a value the controller writes reaches the caller of this
        ' handler.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdcampoboletim_Leave() Handles mskcdcampoboletim.Leave
        Controlador.mskcdcampoboletim_Leave()
    End Sub

    Private Sub mskcdTipoCadastro_Leave() Handles mskcdtipocadastro.Leave
        Controlador.mskcdTipoCadastro_Leave()
    End Sub

    Private Sub mskcdtipocadastro1_Leave() Handles mskcdtipocadastro1.Leave
        Controlador.mskcdtipocadastro1_Leave()
    End Sub

    Private Sub mskcdUsuario_Leave() Handles mskcdusuario.Leave
        Controlador.mskcdUsuario_Leave()
    End Sub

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

    Private Sub tgrCadastro_ColumnChange() Handles tgrCadastro.ColumnChange
        Try
            ' Gives each grid column its own help id. With a form id of 5000 and column 2, the
            ' result is 5102. The offsets 100, 200, 300 and 400 keep the four grids apart only
            ' while no grid has 100 or more columns.
            tgrCadastro.HelpContextID = Me.HelpContextID + 100 + tgrCadastro.ColumnIndex
        Catch ex As Exception
            ' The error is shown in a message box and not rethrown, so the column change still
            ' goes ahead.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub tgrCampo_ColumnChange() Handles tgrCampo.ColumnChange
        Try
            tgrCampo.HelpContextID = Me.HelpContextID + 200 + tgrCampo.ColumnIndex
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub tgrCampo_UnboundFetch(ByRef Row As Integer, ByRef Col As Short, ByRef Bookmark As Object, ByRef Value As String) Handles tgrCampo.FetchUnBound
        ' All four arguments are passed by reference, so the string the controller puts in Value
        ' is the one the unbound grid shows for that row and column.
        Controlador.tgrCampo_UnboundFetch(Row, Col, Bookmark, Value)
    End Sub

    Private Sub tgrData_ColumnChange() Handles tgrData.ColumnChange
        Try
            tgrData.HelpContextID = Me.HelpContextID + 300 + tgrData.ColumnIndex
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub tgrData_UnboundFetch(ByRef Row As Integer, ByRef Col As Short, ByRef Bookmark As Object, ByRef Value As String) Handles tgrData.FetchUnBound
        Controlador.tgrData_UnboundFetch(Row, Col, Bookmark, Value)
    End Sub

    Private Sub tgrUsuario_ColumnChange() Handles tgrUsuario.ColumnChange
        Try
            tgrUsuario.HelpContextID = Me.HelpContextID + 400 + tgrUsuario.ColumnIndex
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub txtdstipocadastro_Leave() Handles txtdstipocadastro.Leave
        Controlador.txtdstipocadastro_Leave()
    End Sub

    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        ' NextTab and Cancel go by reference, so whatever the controller writes to them goes back
        ' to the tab control's Changing event.
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
