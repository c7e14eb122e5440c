''' <summary>
''' A form whose event handlers hold no logic of their own: each one forwards to the method of the
''' same name on a clrSequenciaImportacao controller. The controller is created on first access to
''' Controlador. At creation it receives this form plus references to its mask boxes, combo boxes,
''' navigation buttons, button bar and two labels, and it works on those controls directly. A
''' control added to the form must also be passed in CriaAssociaControlador, or the controller
''' cannot reach it.
''' </summary>
Public Class frmSequenciaImportacao

    Implements SULibrary.ISUFormControlado(Of clrSequenciaImportacao)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then is reused for the
    ''' life of the form.
    ''' </summary>
    Private glfControlador As clrSequenciaImportacao

    ''' <summary>
    ''' Controlador dessa janela.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrSequenciaImportacao Implements SULibrary.ISUFormControlado(Of clrSequenciaImportacao).Controlador
        Get
            ' The first handler that fires builds the controller, so every later event reaches the
            ' same instance and whatever state it holds.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria o controlador
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSequenciaImportacao Implements SULibrary.ISUFormControlado(Of clrSequenciaImportacao).CriaAssociaControlador

        ' The object initializer assigns the control references only after the constructor
        ' returns, so the constructor itself cannot use these controls yet.
        Return New clrSequenciaImportacao(Me) With {
            .mskDataCompetencia = Me.mskDataCompetencia,
            .msknrSequencia = Me.msknrSequencia,
            .cboSqCalculo = Me.cboSqCalculo,
            .cboTpCalculo = Me.cboTpCalculo,
            .cmdPrimeiraSequencia = Me.cmdPrimeiraSequencia,
            .cmdUltimaSequencia = Me.cmdUltimaSequencia,
            .cmdProximaSequencia = Me.cmdProximaSequencia,
            .cmdSequenciaAnterior = Me.cmdSequenciaAnterior,
            .txtdsSequencia = Me.txtdsSequencia,
            .mskCdVerba = Me.mskCdVerba,
            .sbbButtonBar = Me.sbbButtonBar,
            .cboCritica = Me.cboCritica,
            .Label2 = Me.Label2,
            .Label4 = Me.Label4}

    End Function

    ''' <summary>
    ''' Both Enter and Leave of cboSqCalculo are forwarded, so the controller can react to focus
    ''' arriving and departing.
    ''' </summary>
    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Controlador.cboSqCalculo_Enter()
    End Sub

    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub mskDataCompetencia_ButtonClick() Handles mskDataCompetencia.ButtonClick
        Controlador.mskDataCompetencia_ButtonClick()
    End Sub

    Private Sub mskCdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Controlador.mskCdVerba_ButtonClick()
    End Sub

    Private Sub msknrSequencia_ButtonClick() Handles msknrSequencia.ButtonClick
        Controlador.msknrSequencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' Exclui, Grava and Limpa from the button bar are passed on unchanged; the controller decides
    ''' what each one does.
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

    ''' <summary>
    ''' Each of the four navigation buttons calls its own controller method.
    ''' </summary>
    Private Sub cmdPrimeiraSequencia_Click() Handles cmdPrimeiraSequencia.Click
        Controlador.cmdPrimeiraSequencia_Click()
    End Sub

    Private Sub cmdProximaSequencia_Click() Handles cmdProximaSequencia.Click
        Controlador.cmdProximaSequencia_Click()
    End Sub

    Private Sub cmdSequenciaAnterior_Click() Handles cmdSequenciaAnterior.Click
        Controlador.cmdSequenciaAnterior_Click()
    End Sub

    Private Sub cmdUltimaSequencia_Click() Handles cmdUltimaSequencia.Click
        Controlador.cmdUltimaSequencia_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is forwarded by reference, so if the controller also takes it ByRef, a value it
        ' sets reaches this method's caller.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub mskDataCompetencia_Leave() Handles mskDataCompetencia.Leave
        Controlador.mskDataCompetencia_Leave()
    End Sub

    Private Sub msknrSequencia_Leave() Handles msknrSequencia.Leave
        Controlador.msknrSequencia_Leave()
    End Sub

    Private Sub txtdsSequencia_Leave() Handles txtdsSequencia.Leave
        Controlador.txtdsSequencia_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
