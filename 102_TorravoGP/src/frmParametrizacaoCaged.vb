' Backs a window of CAGED parameters whose behaviour all lives in a clrParametrizacaoCaged
' controller. The form builds that controller once, on first use of Controlador, and hands it
' direct references to its tabs, combos, masked boxes, grids, labels, buttons and panels. Each
' event handler then calls the controller method of the same name and does no work of its own.
' Event arguments declared ByRef are passed through ByRef, so values the controller assigns reach
' the code that raised the event.
Imports SULibrary

Public Class frmParametrizacaoCaged
    Implements ISUFormControlado(Of clrParametrizacaoCaged)

    ''' <summary>
    ''' Lazy accessor that every handler goes through, so the first event raised, or the first
    ''' explicit access, creates the controller.
    ''' </summary>
    Public ReadOnly Property Controlador As clrParametrizacaoCaged _
        Implements ISUFormControlado(Of clrParametrizacaoCaged).Controlador
        Get
            'se nao possui referencia entao cria uma
            If glfControlador Is Nothing Then
                ' The controller receives control references at this moment, so the first access
                ' must come after the form's controls exist; otherwise it would hold Nothing for
                ' them.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Cache behind Controlador; it stays Nothing until the first property read and is reused
    ''' afterwards.
    ''' </summary>
    Private glfControlador As clrParametrizacaoCaged

    ''' <summary>
    ''' Calling this directly returns a new controller that is not stored in glfControlador, so it
    ''' and the cached one would act on the same controls independently.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrParametrizacaoCaged Implements ISUFormControlado(Of clrParametrizacaoCaged).CriaAssociaControlador
        ' Me is passed so the controller can refer back to the form itself, besides the individual
        ' controls assigned below.
        Dim objControlador = New clrParametrizacaoCaged(Me)
        With objControlador

            ' Each assignment copies the form's reference to a control into the controller's
            ' member of the same name, so both objects act on the very same control instances.
            .picTabs = picTabs
            .cboTipoEmpresa = cboTipoEmpresa
            .cmdL = cmdL
            .MskCdBairro = MskCdBairro
            .mskcdMunicipio = mskcdMunicipio
            .lblNmPais = lblNmPais
            .txtNmEmpresa = txtNmEmpresa
            .cboTpIdentificacaoCGC = cboTpIdentificacaoCGC
            .msknrInscricao = msknrInscricao
            .txtdsEndereco = txtdsEndereco
            .msknrEndereco = msknrEndereco
            .mskCdCep = mskCdCep
            .txtNrDDD = txtNrDDD
            .txtNrFone = txtNrFone
            .Label3 = Label3
            .Label9_000 = Label9_000
            .Label9_001 = Label9_001
            .Label6 = Label6
            .lblmsgAgrupada = lblmsgAgrupada
            .tgrnrCampo = tgrnrCampo
            .msknrConvenio = msknrConvenio
            .trgFilial = trgFilial
            .cmdD = cmdD
            .tgrSalario = tgrSalario
            .sbbButtonBar = sbbButtonBar
            .cmdI = cmdI
            .cmdP = cmdP
            .picParametrosGeral = picParametrosGeral
            .picParametrosEmpresa = picParametrosEmpresa
            .picPessoal = picPessoal
            .panPagina2 = panPagina2

        End With
        Return objControlador
    End Function

    Private Sub cboTipoEmpresa_Leave() Handles cboTipoEmpresa.Leave
        Controlador.cboTipoEmpresa_Leave()
    End Sub

    Private Sub cboTpIdentificacaoCGC_Leave() Handles cboTpIdentificacaoCGC.Leave
        Controlador.cboTpIdentificacaoCGC_Leave()
    End Sub

    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub

    Private Sub mskcdMunicipio_ButtonClick() Handles mskcdMunicipio.ButtonClick
        Controlador.mskcdMunicipio_ButtonClick()
    End Sub

    Private Sub cmdD_Click() Handles cmdD.Click
        Controlador.cmdD_Click()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef, so any value the controller writes to it is seen by the tab control
    ''' after this handler returns.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub cmdI_click() Handles cmdI.Click
        Controlador.cmdI_click()
    End Sub

    Private Sub cmdL_click() Handles cmdL.Click
        Controlador.cmdL_click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdP_click() Handles cmdP.Click
        Controlador.cmdP_click()
    End Sub

    ''' <summary>
    ''' This and Form_Unload carry no Handles clause, so they run only when something calls them by
    ''' name.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef so a value the controller sets reaches whoever called this routine.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so the controller can replace the typed key code before the masked
    ''' box receives it.
    ''' </summary>
    Private Sub mskcdMunicipio_KeyPress(ByRef KeyAscii As Short) Handles mskcdMunicipio.KeyPress
        Controlador.mskcdMunicipio_KeyPress(KeyAscii)
    End Sub

    Private Sub MSkCdMunicipio_Leave() Handles mskcdMunicipio.Leave
        Controlador.MSkCdMunicipio_Leave()
    End Sub

    Private Sub msknrConvenio_KeyPress(ByRef KeyAscii As Short) Handles msknrConvenio.KeyPress
        Controlador.msknrConvenio_KeyPress(KeyAscii)
    End Sub

    Private Sub msknrConvenio_Leave() Handles msknrConvenio.Leave
        Controlador.msknrConvenio_Leave()
    End Sub

    Private Sub msknrEndereco_KeyPress(ByRef KeyAscii As Short) Handles msknrEndereco.KeyPress
        Controlador.msknrEndereco_KeyPress(KeyAscii)
    End Sub

    Private Sub msknrEndereco_Leave() Handles msknrEndereco.Leave
        Controlador.msknrEndereco_Leave()
    End Sub

    Private Sub mskNrInscricao_Leave() Handles msknrInscricao.Leave
        Controlador.mskNrInscricao_Leave()
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller reads the grid row index but cannot change it.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub

    Private Sub tgrSalario_Click() Handles tgrSalario.Click
        Controlador.tgrSalario_Click()
    End Sub

    Private Sub tgrSalario_ButtonClick() Handles tgrSalario.ButtonClick
        Controlador.tgrSalario_ButtonClick()
    End Sub

    Private Sub tgrSalario_RowInsert(ByVal Row As Integer) Handles tgrSalario.RowInsert
        Controlador.tgrSalario_RowInsert(Row)
    End Sub

    Private Sub tgrSalario_RowDelete(ByVal Row As Integer) Handles tgrSalario.RowDelete
        Controlador.tgrSalario_RowDelete(Row)
    End Sub

    Private Sub tgrSalario_Leave() Handles tgrSalario.Leave
        Controlador.tgrSalario_Leave()
    End Sub

    Private Sub trgFilial_ButtonClick() Handles trgFilial.ButtonClick
        Controlador.trgFilial_ButtonClick()
    End Sub

    ''' <summary>
    ''' Forwards the filial grid's layout-finished notification, the only event of that kind this
    ''' form relays.
    ''' </summary>
    Private Sub trgFilial_LayoutFinished() Handles trgFilial.LayoutFinished
        Controlador.trgFilial_LayoutFinished()
    End Sub

    Private Sub txtDsEndereco_Leave() Handles txtdsEndereco.Leave
        Controlador.txtDsEndereco_Leave()
    End Sub

    Private Sub txtNmEmpresa_Leave() Handles txtNmEmpresa.Leave
        Controlador.txtNmEmpresa_Leave()
    End Sub

    Private Sub txtNrDDD_KeyPress(ByRef KeyAscii As Short) Handles txtNrDDD.KeyPress
        Controlador.txtNrDDD_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrDDD_Leave() Handles txtNrDDD.Leave
        Controlador.txtNrDDD_Leave()
    End Sub

    Private Sub txtNrFone_KeyPress(ByRef KeyAscii As Short) Handles txtNrFone.KeyPress
        Controlador.txtNrFone_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrFone_Leave() Handles txtNrFone.Leave
        Controlador.txtNrFone_Leave()
    End Sub

    ''' <summary>
    ''' Both NextTab and Cancel are ByRef, so the controller can redirect the tab change or block it
    ''' before the selection moves.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    ''' <summary>
    ''' Last forwarding handler; the panel's click, like the others, runs only through the
    ''' controller.
    ''' </summary>
    Private Sub picParametrosGeral_Click() Handles picParametrosGeral.Click
        Controlador.picParametrosGeral_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
